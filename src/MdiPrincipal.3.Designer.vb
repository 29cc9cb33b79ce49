Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        Me.PrincipalMnu = New System.Windows.Forms.MenuStrip()
        Me.CadastrosTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPFJI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPFJI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RdsTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDPTI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDPTC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFT1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFL1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDPTI3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCLDI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMBLTI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContasReceberTsm_A = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC2_B = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC3_B = New System.Windows.Forms.ToolStripMenuItem()
        Me.QrusTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFI8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MotoristasTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMMTRI3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMBLTI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCDBI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMHTRI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMMTRI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDMCI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTE1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaturamentoTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTR1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMFTRC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMFTRV1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMNFEG1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMNFEG2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFC3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFC4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMFTRR1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMFTRC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMNFEC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinanceiroTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContasReceberTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTB1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTB2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDBTC3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContasPagarTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPP1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPP2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPP3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFC5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepasseTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPGPI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPGPI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPGPI3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornecedoresTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPFJI1_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FuncionariosTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMPFJI1_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMGRPI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPI4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMLDPI1_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDMRM1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiversosTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCRFL1_A = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContabilidadeTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMCTBC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDMRM1_09 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComprasTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDMRM1_11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsuariosTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMUSRI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMWENC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMWEML1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuporteTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.AmbienteTesteTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BotaoDireitoCmn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopiarDvwTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvarDvwTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelecionarTudoTsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressorasCbx = New System.Windows.Forms.ComboBox()
        Me.Ofd = New System.Windows.Forms.OpenFileDialog()
        Me.T12ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrincipalMnu.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.BotaoDireitoCmn.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrincipalMnu
        '
        Me.PrincipalMnu.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.PrincipalMnu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.PrincipalMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CadastrosTsm, Me.RdsTsm, Me.ClientesTsm, Me.QrusTsm, Me.MotoristasTsm, Me.FaturamentoTsm, Me.FinanceiroTsm, Me.DiversosTsm, Me.ContabilidadeTsm, Me.ComprasTsm, Me.UsuariosTsm, Me.SuporteTsm, Me.AmbienteTesteTsm})
        Me.PrincipalMnu.Location = New System.Drawing.Point(0, 0)
        Me.PrincipalMnu.Name = "PrincipalMnu"
        Me.PrincipalMnu.Size = New System.Drawing.Size(2049, 35)
        Me.PrincipalMnu.TabIndex = 5
        Me.PrincipalMnu.Text = "MenuStrip"
        '
        'CadastrosTsm
        '
        Me.CadastrosTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMPFJI1, Me.TSMPFJI2})
        Me.CadastrosTsm.Name = "CadastrosTsm"
        Me.CadastrosTsm.Size = New System.Drawing.Size(57, 29)
        Me.CadastrosTsm.Text = "T01"
        Me.CadastrosTsm.Visible = False
        '
        'TSMPFJI1
        '
        Me.TSMPFJI1.Name = "TSMPFJI1"
        Me.TSMPFJI1.Size = New System.Drawing.Size(277, 34)
        Me.TSMPFJI1.Text = "Atualização/consulta"
        '
        'TSMPFJI2
        '
        Me.TSMPFJI2.Name = "TSMPFJI2"
        Me.TSMPFJI2.Size = New System.Drawing.Size(277, 34)
        Me.TSMPFJI2.Text = "Atualização/consulta"
        '
        'RdsTsm
        '
        Me.RdsTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMDPTI1, Me.TSMDPTC1, Me.TSMCRFT1, Me.TSMCRFL1, Me.TSMDPTI3})
        Me.RdsTsm.Name = "RdsTsm"
        Me.RdsTsm.Size = New System.Drawing.Size(57, 29)
        Me.RdsTsm.Tag = "1,2,3"
        Me.RdsTsm.Text = "T02"
        Me.RdsTsm.Visible = False
        '
        'TSMDPTI1
        '
        Me.TSMDPTI1.Name = "TSMDPTI1"
        Me.TSMDPTI1.Size = New System.Drawing.Size(352, 34)
        Me.TSMDPTI1.Text = "Depósitos/Faturamento"
        '
        'TSMDPTC1
        '
        Me.TSMDPTC1.Name = "TSMDPTC1"
        Me.TSMDPTC1.Size = New System.Drawing.Size(352, 34)
        Me.TSMDPTC1.Text = "Consultar RDs"
        '
        'TSMCRFT1
        '
        Me.TSMCRFT1.Name = "TSMCRFT1"
        Me.TSMCRFT1.Size = New System.Drawing.Size(352, 34)
        Me.TSMCRFT1.Text = "Transferir BE para faturamento"
        '
        'TSMCRFL1
        '
        Me.TSMCRFL1.Name = "TSMCRFL1"
        Me.TSMCRFL1.Size = New System.Drawing.Size(352, 34)
        Me.TSMCRFL1.Text = "Liberar/Bloquear corridas"
        '
        'TSMDPTI3
        '
        Me.TSMDPTI3.Name = "TSMDPTI3"
        Me.TSMDPTI3.Size = New System.Drawing.Size(352, 34)
        Me.TSMDPTI3.Text = "Liberação por imagem"
        '
        'ClientesTsm
        '
        Me.ClientesTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMCLDI1, Me.TSMBLTI1, Me.ContasReceberTsm_A})
        Me.ClientesTsm.Name = "ClientesTsm"
        Me.ClientesTsm.Size = New System.Drawing.Size(57, 29)
        Me.ClientesTsm.Tag = "1,2,3"
        Me.ClientesTsm.Text = "T03"
        Me.ClientesTsm.Visible = False
        '
        'TSMCLDI1
        '
        Me.TSMCLDI1.Name = "TSMCLDI1"
        Me.TSMCLDI1.Size = New System.Drawing.Size(270, 34)
        Me.TSMCLDI1.Text = "Incluir/alterar"
        '
        'TSMBLTI1
        '
        Me.TSMBLTI1.Name = "TSMBLTI1"
        Me.TSMBLTI1.Size = New System.Drawing.Size(270, 34)
        Me.TSMBLTI1.Text = "Imprimir vouchers"
        '
        'ContasReceberTsm_A
        '
        Me.ContasReceberTsm_A.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMDBTC2_B, Me.TSMDBTC3_B})
        Me.ContasReceberTsm_A.Name = "ContasReceberTsm_A"
        Me.ContasReceberTsm_A.Size = New System.Drawing.Size(270, 34)
        Me.ContasReceberTsm_A.Text = "Contas a RECEBER"
        '
        'TSMDBTC2_B
        '
        Me.TSMDBTC2_B.Name = "TSMDBTC2_B"
        Me.TSMDBTC2_B.Size = New System.Drawing.Size(226, 34)
        Me.TSMDBTC2_B.Text = "Consulta"
        '
        'TSMDBTC3_B
        '
        Me.TSMDBTC3_B.Name = "TSMDBTC3_B"
        Me.TSMDBTC3_B.Size = New System.Drawing.Size(226, 34)
        Me.TSMDBTC3_B.Text = "Inadimplentes"
        '
        'QrusTsm
        '
        Me.QrusTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMCRFC1, Me.TSMCRFI1, Me.TSMCRFI2, Me.TSMCRFI4, Me.TSMCRFI5, Me.TSMCRFI6, Me.TSMCRFI7, Me.TSMCRFI8})
        Me.QrusTsm.Name = "QrusTsm"
        Me.QrusTsm.Size = New System.Drawing.Size(57, 29)
        Me.QrusTsm.Tag = "1,2,3"
        Me.QrusTsm.Text = "T04"
        Me.QrusTsm.Visible = False
        '
        'TSMCRFC1
        '
        Me.TSMCRFC1.Name = "TSMCRFC1"
        Me.TSMCRFC1.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFC1.Text = "Consultar QRUs/vouchers"
        '
        'TSMCRFI1
        '
        Me.TSMCRFI1.Name = "TSMCRFI1"
        Me.TSMCRFI1.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI1.Text = "QRUs AutoCab"
        Me.TSMCRFI1.Visible = False
        '
        'TSMCRFI2
        '
        Me.TSMCRFI2.Name = "TSMCRFI2"
        Me.TSMCRFI2.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI2.Text = "QRUs EvraVex"
        Me.TSMCRFI2.Visible = False
        '
        'TSMCRFI4
        '
        Me.TSMCRFI4.Name = "TSMCRFI4"
        Me.TSMCRFI4.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI4.Text = "QRUs Original"
        '
        'TSMCRFI5
        '
        Me.TSMCRFI5.Name = "TSMCRFI5"
        Me.TSMCRFI5.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI5.Text = "QRUs Taxi Machine"
        Me.TSMCRFI5.Visible = False
        '
        'TSMCRFI6
        '
        Me.TSMCRFI6.Name = "TSMCRFI6"
        Me.TSMCRFI6.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI6.Text = "QRUs MB"
        '
        'TSMCRFI7
        '
        Me.TSMCRFI7.Name = "TSMCRFI7"
        Me.TSMCRFI7.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI7.Text = "QRUs Wappa"
        '
        'TSMCRFI8
        '
        Me.TSMCRFI8.Name = "TSMCRFI8"
        Me.TSMCRFI8.Size = New System.Drawing.Size(317, 34)
        Me.TSMCRFI8.Text = "QRUs Rappi Pay"
        '
        'MotoristasTsm
        '
        Me.MotoristasTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMMTRI3, Me.TSMBLTI2, Me.TSMDBTI1, Me.TSMCDBI1, Me.TSMDBTC1, Me.TSMHTRI1, Me.TSMDBTC4, Me.TSMMTRI2, Me.TSMDMCI1, Me.TSMDBTE1})
        Me.MotoristasTsm.Name = "MotoristasTsm"
        Me.MotoristasTsm.Size = New System.Drawing.Size(57, 29)
        Me.MotoristasTsm.Tag = "1,2,3"
        Me.MotoristasTsm.Text = "T05"
        Me.MotoristasTsm.Visible = False
        '
        'TSMMTRI3
        '
        Me.TSMMTRI3.Name = "TSMMTRI3"
        Me.TSMMTRI3.Size = New System.Drawing.Size(372, 34)
        Me.TSMMTRI3.Text = "Incluir/alterar"
        '
        'TSMBLTI2
        '
        Me.TSMBLTI2.Name = "TSMBLTI2"
        Me.TSMBLTI2.Size = New System.Drawing.Size(372, 34)
        Me.TSMBLTI2.Text = "Imprimir vouchers"
        '
        'TSMDBTI1
        '
        Me.TSMDBTI1.Name = "TSMDBTI1"
        Me.TSMDBTI1.Size = New System.Drawing.Size(372, 34)
        Me.TSMDBTI1.Text = "Gerar boletos mensalidades"
        '
        'TSMCDBI1
        '
        Me.TSMCDBI1.Name = "TSMCDBI1"
        Me.TSMCDBI1.Size = New System.Drawing.Size(372, 34)
        Me.TSMCDBI1.Text = "Débitos/Créditos (mensalidades)"
        Me.TSMCDBI1.Visible = False
        '
        'TSMDBTC1
        '
        Me.TSMDBTC1.Name = "TSMDBTC1"
        Me.TSMDBTC1.Size = New System.Drawing.Size(372, 34)
        Me.TSMDBTC1.Text = "Imprimir boletos bancários"
        '
        'TSMHTRI1
        '
        Me.TSMHTRI1.Name = "TSMHTRI1"
        Me.TSMHTRI1.Size = New System.Drawing.Size(372, 34)
        Me.TSMHTRI1.Text = "Históricos"
        Me.TSMHTRI1.Visible = False
        '
        'TSMDBTC4
        '
        Me.TSMDBTC4.Name = "TSMDBTC4"
        Me.TSMDBTC4.Size = New System.Drawing.Size(372, 34)
        Me.TSMDBTC4.Text = "Consulta mensalidades"
        '
        'TSMMTRI2
        '
        Me.TSMMTRI2.Name = "TSMMTRI2"
        Me.TSMMTRI2.Size = New System.Drawing.Size(372, 34)
        Me.TSMMTRI2.Text = "Incluir/alterar"
        '
        'TSMDMCI1
        '
        Me.TSMDMCI1.Name = "TSMDMCI1"
        Me.TSMDMCI1.Size = New System.Drawing.Size(372, 34)
        Me.TSMDMCI1.Text = "Desconto por contrato"
        '
        'TSMDBTE1
        '
        Me.TSMDBTE1.Name = "TSMDBTE1"
        Me.TSMDBTE1.Size = New System.Drawing.Size(372, 34)
        Me.TSMDBTE1.Text = "Enviar boletos por e-mail"
        '
        'FaturamentoTsm
        '
        Me.FaturamentoTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMDBTR1, Me.TSMFTRC1, Me.TSMFTRV1, Me.TSMNFEG1, Me.TSMNFEG2, Me.TSMCRFC2, Me.TSMCRFC3, Me.TSMCRFC4, Me.TSMFTRR1, Me.TSMFTRC2, Me.TSMNFEC1})
        Me.FaturamentoTsm.Name = "FaturamentoTsm"
        Me.FaturamentoTsm.Size = New System.Drawing.Size(57, 29)
        Me.FaturamentoTsm.Tag = "1,2,3"
        Me.FaturamentoTsm.Text = "T06"
        Me.FaturamentoTsm.Visible = False
        '
        'TSMDBTR1
        '
        Me.TSMDBTR1.Name = "TSMDBTR1"
        Me.TSMDBTR1.Size = New System.Drawing.Size(426, 34)
        Me.TSMDBTR1.Text = "Remessa de cobrança"
        Me.TSMDBTR1.Visible = False
        '
        'TSMFTRC1
        '
        Me.TSMFTRC1.Name = "TSMFTRC1"
        Me.TSMFTRC1.Size = New System.Drawing.Size(426, 34)
        Me.TSMFTRC1.Text = "Faturas, protocolos e boletos bancários"
        '
        'TSMFTRV1
        '
        Me.TSMFTRV1.Name = "TSMFTRV1"
        Me.TSMFTRV1.Size = New System.Drawing.Size(426, 34)
        Me.TSMFTRV1.Text = "Retenções, descontos e acréscimos"
        '
        'TSMNFEG1
        '
        Me.TSMNFEG1.Name = "TSMNFEG1"
        Me.TSMNFEG1.Size = New System.Drawing.Size(426, 34)
        Me.TSMNFEG1.Text = "NF Eletrônica"
        '
        'TSMNFEG2
        '
        Me.TSMNFEG2.Name = "TSMNFEG2"
        Me.TSMNFEG2.Size = New System.Drawing.Size(426, 34)
        Me.TSMNFEG2.Text = "NF Eletrônica"
        '
        'TSMCRFC2
        '
        Me.TSMCRFC2.Name = "TSMCRFC2"
        Me.TSMCRFC2.Size = New System.Drawing.Size(426, 34)
        Me.TSMCRFC2.Text = "Consulta boletos a faturar"
        '
        'TSMCRFC3
        '
        Me.TSMCRFC3.Name = "TSMCRFC3"
        Me.TSMCRFC3.Size = New System.Drawing.Size(426, 34)
        Me.TSMCRFC3.Text = "SENAC - boletos faturados"
        '
        'TSMCRFC4
        '
        Me.TSMCRFC4.Name = "TSMCRFC4"
        Me.TSMCRFC4.Size = New System.Drawing.Size(426, 34)
        Me.TSMCRFC4.Text = "Estatística de digitação"
        '
        'TSMFTRR1
        '
        Me.TSMFTRR1.Name = "TSMFTRR1"
        Me.TSMFTRR1.Size = New System.Drawing.Size(426, 34)
        Me.TSMFTRR1.Text = "Faturas avulsas"
        Me.TSMFTRR1.Visible = False
        '
        'TSMFTRC2
        '
        Me.TSMFTRC2.Name = "TSMFTRC2"
        Me.TSMFTRC2.Size = New System.Drawing.Size(426, 34)
        Me.TSMFTRC2.Text = "Consultar faturas"
        '
        'TSMNFEC1
        '
        Me.TSMNFEC1.Name = "TSMNFEC1"
        Me.TSMNFEC1.Size = New System.Drawing.Size(426, 34)
        Me.TSMNFEC1.Text = "Consulta arquivo NFe São Paulo-SP"
        '
        'FinanceiroTsm
        '
        Me.FinanceiroTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMLDPC1, Me.ContasReceberTsm, Me.ContasPagarTsm, Me.TSMCRFC5, Me.RepasseTsm, Me.FornecedoresTsm, Me.FuncionariosTsm, Me.TSMGRPI1, Me.TSMLDPI4, Me.TSMLDPI1_2, Me.TSMDMRM1})
        Me.FinanceiroTsm.Name = "FinanceiroTsm"
        Me.FinanceiroTsm.Size = New System.Drawing.Size(57, 29)
        Me.FinanceiroTsm.Tag = "3"
        Me.FinanceiroTsm.Text = "T07"
        Me.FinanceiroTsm.Visible = False
        '
        'TSMLDPC1
        '
        Me.TSMLDPC1.Name = "TSMLDPC1"
        Me.TSMLDPC1.Size = New System.Drawing.Size(470, 34)
        Me.TSMLDPC1.Text = "Fechamento/Movimento recepção"
        '
        'ContasReceberTsm
        '
        Me.ContasReceberTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMDBTC2, Me.TSMDBTB1, Me.TSMDBTB2, Me.TSMDBTC3})
        Me.ContasReceberTsm.Name = "ContasReceberTsm"
        Me.ContasReceberTsm.Size = New System.Drawing.Size(470, 34)
        Me.ContasReceberTsm.Text = "Contas a RECEBER"
        '
        'TSMDBTC2
        '
        Me.TSMDBTC2.Name = "TSMDBTC2"
        Me.TSMDBTC2.Size = New System.Drawing.Size(259, 34)
        Me.TSMDBTC2.Text = "Consulta"
        '
        'TSMDBTB1
        '
        Me.TSMDBTB1.Name = "TSMDBTB1"
        Me.TSMDBTB1.Size = New System.Drawing.Size(259, 34)
        Me.TSMDBTB1.Text = "Retornos"
        '
        'TSMDBTB2
        '
        Me.TSMDBTB2.Name = "TSMDBTB2"
        Me.TSMDBTB2.Size = New System.Drawing.Size(259, 34)
        Me.TSMDBTB2.Text = "Créditos em conta"
        '
        'TSMDBTC3
        '
        Me.TSMDBTC3.Name = "TSMDBTC3"
        Me.TSMDBTC3.Size = New System.Drawing.Size(259, 34)
        Me.TSMDBTC3.Text = "Inadimplentes"
        '
        'ContasPagarTsm
        '
        Me.ContasPagarTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMLDPI1, Me.TSMLDPP1, Me.TSMLDPP2, Me.TSMLDPP3})
        Me.ContasPagarTsm.Name = "ContasPagarTsm"
        Me.ContasPagarTsm.Size = New System.Drawing.Size(470, 34)
        Me.ContasPagarTsm.Text = "Contas a PAGAR"
        '
        'TSMLDPI1
        '
        Me.TSMLDPI1.Name = "TSMLDPI1"
        Me.TSMLDPI1.Size = New System.Drawing.Size(294, 34)
        Me.TSMLDPI1.Text = "Lançar/gerar REMESSA"
        '
        'TSMLDPP1
        '
        Me.TSMLDPP1.Name = "TSMLDPP1"
        Me.TSMLDPP1.Size = New System.Drawing.Size(294, 34)
        Me.TSMLDPP1.Text = "Pagar/gerar REMESSA"
        '
        'TSMLDPP2
        '
        Me.TSMLDPP2.Name = "TSMLDPP2"
        Me.TSMLDPP2.Size = New System.Drawing.Size(294, 34)
        Me.TSMLDPP2.Text = "Processar RETORNO"
        '
        'TSMLDPP3
        '
        Me.TSMLDPP3.Name = "TSMLDPP3"
        Me.TSMLDPP3.Size = New System.Drawing.Size(294, 34)
        Me.TSMLDPP3.Text = "Pagto conveniadas"
        '
        'TSMCRFC5
        '
        Me.TSMCRFC5.Name = "TSMCRFC5"
        Me.TSMCRFC5.Size = New System.Drawing.Size(470, 34)
        Me.TSMCRFC5.Text = "Corridas faturadas e não depositadas"
        '
        'RepasseTsm
        '
        Me.RepasseTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMPGPI1, Me.TSMPGPI2, Me.TSMPGPI3})
        Me.RepasseTsm.Name = "RepasseTsm"
        Me.RepasseTsm.Size = New System.Drawing.Size(470, 34)
        Me.RepasseTsm.Text = "Repasse"
        '
        'TSMPGPI1
        '
        Me.TSMPGPI1.Name = "TSMPGPI1"
        Me.TSMPGPI1.Size = New System.Drawing.Size(270, 34)
        Me.TSMPGPI1.Text = "Geração"
        '
        'TSMPGPI2
        '
        Me.TSMPGPI2.Name = "TSMPGPI2"
        Me.TSMPGPI2.Size = New System.Drawing.Size(270, 34)
        Me.TSMPGPI2.Text = "Apuração"
        '
        'TSMPGPI3
        '
        Me.TSMPGPI3.Name = "TSMPGPI3"
        Me.TSMPGPI3.Size = New System.Drawing.Size(270, 34)
        Me.TSMPGPI3.Text = "Fechamento"
        '
        'FornecedoresTsm
        '
        Me.FornecedoresTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMPFJI1_4})
        Me.FornecedoresTsm.Name = "FornecedoresTsm"
        Me.FornecedoresTsm.Size = New System.Drawing.Size(470, 34)
        Me.FornecedoresTsm.Text = "Fornecedores"
        Me.FornecedoresTsm.Visible = False
        '
        'TSMPFJI1_4
        '
        Me.TSMPFJI1_4.Name = "TSMPFJI1_4"
        Me.TSMPFJI1_4.Size = New System.Drawing.Size(205, 34)
        Me.TSMPFJI1_4.Text = "TSMPFJI1_4"
        '
        'FuncionariosTsm
        '
        Me.FuncionariosTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMPFJI1_5})
        Me.FuncionariosTsm.Name = "FuncionariosTsm"
        Me.FuncionariosTsm.Size = New System.Drawing.Size(470, 34)
        Me.FuncionariosTsm.Text = "Funcionários"
        Me.FuncionariosTsm.Visible = False
        '
        'TSMPFJI1_5
        '
        Me.TSMPFJI1_5.Name = "TSMPFJI1_5"
        Me.TSMPFJI1_5.Size = New System.Drawing.Size(205, 34)
        Me.TSMPFJI1_5.Text = "TSMPFJI1_5"
        '
        'TSMGRPI1
        '
        Me.TSMGRPI1.Name = "TSMGRPI1"
        Me.TSMGRPI1.Size = New System.Drawing.Size(470, 34)
        Me.TSMGRPI1.Text = "Grupos e sub-grupos"
        '
        'TSMLDPI4
        '
        Me.TSMLDPI4.Name = "TSMLDPI4"
        Me.TSMLDPI4.Size = New System.Drawing.Size(470, 34)
        Me.TSMLDPI4.Text = "Classificar lançamentos"
        '
        'TSMLDPI1_2
        '
        Me.TSMLDPI1_2.Name = "TSMLDPI1_2"
        Me.TSMLDPI1_2.Size = New System.Drawing.Size(470, 34)
        Me.TSMLDPI1_2.Text = "Lançamentos / extratos"
        '
        'TSMDMRM1
        '
        Me.TSMDMRM1.Name = "TSMDMRM1"
        Me.TSMDMRM1.Size = New System.Drawing.Size(470, 34)
        Me.TSMDMRM1.Text = "Envio de documentos e ferramentas externas"
        '
        'DiversosTsm
        '
        Me.DiversosTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMCRFL1_A})
        Me.DiversosTsm.Name = "DiversosTsm"
        Me.DiversosTsm.Size = New System.Drawing.Size(57, 29)
        Me.DiversosTsm.Text = "T08"
        Me.DiversosTsm.Visible = False
        '
        'TSMCRFL1_A
        '
        Me.TSMCRFL1_A.Name = "TSMCRFL1_A"
        Me.TSMCRFL1_A.Size = New System.Drawing.Size(312, 34)
        Me.TSMCRFL1_A.Text = "Liberar/Bloquear corridas"
        '
        'ContabilidadeTsm
        '
        Me.ContabilidadeTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMCTBC1, Me.TSMDMRM1_09})
        Me.ContabilidadeTsm.Name = "ContabilidadeTsm"
        Me.ContabilidadeTsm.Size = New System.Drawing.Size(57, 29)
        Me.ContabilidadeTsm.Text = "T09"
        Me.ContabilidadeTsm.Visible = False
        '
        'TSMCTBC1
        '
        Me.TSMCTBC1.Name = "TSMCTBC1"
        Me.TSMCTBC1.Size = New System.Drawing.Size(331, 34)
        Me.TSMCTBC1.Text = "Fechamento mensal"
        '
        'TSMDMRM1_09
        '
        Me.TSMDMRM1_09.Name = "TSMDMRM1_09"
        Me.TSMDMRM1_09.Size = New System.Drawing.Size(331, 34)
        Me.TSMDMRM1_09.Text = "Enviar/receber documentos"
        '
        'ComprasTsm
        '
        Me.ComprasTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMDMRM1_11})
        Me.ComprasTsm.Name = "ComprasTsm"
        Me.ComprasTsm.Size = New System.Drawing.Size(57, 29)
        Me.ComprasTsm.Text = "T10"
        Me.ComprasTsm.Visible = False
        '
        'TSMDMRM1_11
        '
        Me.TSMDMRM1_11.Name = "TSMDMRM1_11"
        Me.TSMDMRM1_11.Size = New System.Drawing.Size(331, 34)
        Me.TSMDMRM1_11.Text = "Enviar/receber documentos"
        '
        'UsuariosTsm
        '
        Me.UsuariosTsm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMUSRI1, Me.TSMWENC1, Me.TSMWEML1})
        Me.UsuariosTsm.Name = "UsuariosTsm"
        Me.UsuariosTsm.Size = New System.Drawing.Size(57, 29)
        Me.UsuariosTsm.Tag = "0"
        Me.UsuariosTsm.Text = "T11"
        Me.UsuariosTsm.Visible = False
        '
        'TSMUSRI1
        '
        Me.TSMUSRI1.Name = "TSMUSRI1"
        Me.TSMUSRI1.Size = New System.Drawing.Size(498, 34)
        Me.TSMUSRI1.Text = "Incluir/alterar"
        '
        'TSMWENC1
        '
        Me.TSMWENC1.Name = "TSMWENC1"
        Me.TSMWENC1.Size = New System.Drawing.Size(498, 34)
        Me.TSMWENC1.Text = "Importa dados de arquivo texto para tabela SQL"
        '
        'TSMWEML1
        '
        Me.TSMWEML1.Name = "TSMWEML1"
        Me.TSMWEML1.Size = New System.Drawing.Size(498, 34)
        Me.TSMWEML1.Text = "Envio de PDFs por e-mail"
        '
        'SuporteTsm
        '
        Me.SuporteTsm.Name = "SuporteTsm"
        Me.SuporteTsm.Size = New System.Drawing.Size(57, 29)
        Me.SuporteTsm.Text = "T12"
        Me.SuporteTsm.Visible = False
        '
        'AmbienteTesteTsm
        '
        Me.AmbienteTesteTsm.Name = "AmbienteTesteTsm"
        Me.AmbienteTesteTsm.Size = New System.Drawing.Size(240, 29)
        Me.AmbienteTesteTsm.Text = "██ AMBIENTE TESTE ██"
        Me.AmbienteTesteTsm.Visible = False
        '
        'ToolStrip
        '
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 37)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip.Size = New System.Drawing.Size(1176, 38)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        Me.ToolStrip.Visible = False
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.NewToolStripButton.Text = "New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.OpenToolStripButton.Text = "Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.SaveToolStripButton.Text = "Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 38)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.PrintToolStripButton.Text = "Print"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 38)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(34, 33)
        Me.HelpToolStripButton.Text = "Help"
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 1053)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(2049, 32)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(60, 25)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'BotaoDireitoCmn
        '
        Me.BotaoDireitoCmn.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BotaoDireitoCmn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopiarDvwTsm, Me.SalvarDvwTsm, Me.SelecionarTudoTsm})
        Me.BotaoDireitoCmn.Name = "DvwCmn"
        Me.BotaoDireitoCmn.Size = New System.Drawing.Size(299, 100)
        '
        'CopiarDvwTsm
        '
        Me.CopiarDvwTsm.Name = "CopiarDvwTsm"
        Me.CopiarDvwTsm.Size = New System.Drawing.Size(298, 32)
        Me.CopiarDvwTsm.Text = "Copiar células selecionadas"
        '
        'SalvarDvwTsm
        '
        Me.SalvarDvwTsm.Name = "SalvarDvwTsm"
        Me.SalvarDvwTsm.Size = New System.Drawing.Size(298, 32)
        Me.SalvarDvwTsm.Text = "Salvar em arquivo XLS"
        '
        'SelecionarTudoTsm
        '
        Me.SelecionarTudoTsm.Name = "SelecionarTudoTsm"
        Me.SelecionarTudoTsm.Size = New System.Drawing.Size(298, 32)
        Me.SelecionarTudoTsm.Text = "Selecionar todas as linhas"
        '
        'ImpressorasCbx
        '
        Me.ImpressorasCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImpressorasCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImpressorasCbx.FormattingEnabled = True
        Me.ImpressorasCbx.Location = New System.Drawing.Point(1622, 3)
        Me.ImpressorasCbx.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImpressorasCbx.Name = "ImpressorasCbx"
        Me.ImpressorasCbx.Size = New System.Drawing.Size(320, 28)
        Me.ImpressorasCbx.TabIndex = 107
        Me.ImpressorasCbx.Visible = False
        '
        'Ofd
        '
        Me.Ofd.DefaultExt = "html"
        Me.Ofd.Filter = "Arquivos HTML|*.html"
        Me.Ofd.Title = "JalviRen"
        '
        'T12ToolStripMenuItem
        '
        Me.T12ToolStripMenuItem.Name = "T12ToolStripMenuItem"
        Me.T12ToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        Me.T12ToolStripMenuItem.Text = "T12"
        '
        'MDIPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2049, 1085)
        Me.Controls.Add(Me.ImpressorasCbx)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.PrincipalMnu)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.PrincipalMnu
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MDIPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JalviRen Solution"
        Me.PrincipalMnu.ResumeLayout(False)
        Me.PrincipalMnu.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.BotaoDireitoCmn.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
