<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsultaFaturasFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.SairBtn = New System.Windows.Forms.Button()
		Me.PesquisarBtn = New System.Windows.Forms.Button()
		Me.ClienteLbl = New System.Windows.Forms.Label()
		Me.ClienteTxt = New System.Windows.Forms.TextBox()
		Me.DvwFaturas = New System.Windows.Forms.DataGridView()
		Me.DvwResumo = New System.Windows.Forms.DataGridView()
		Me.DoPagamentoPkr = New System.Windows.Forms.DateTimePicker()
		Me.AoPagamentoPkr = New System.Windows.Forms.DateTimePicker()
		Me.DoVencimentoPkr = New System.Windows.Forms.DateTimePicker()
		Me.AoVencimentoPkr = New System.Windows.Forms.DateTimePicker()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.JurosTxt = New System.Windows.Forms.TextBox()
		Me.MultaTxt = New System.Windows.Forms.TextBox()
		Me.FaturasTxt = New System.Windows.Forms.TextBox()
		Me.BoletosTxt = New System.Windows.Forms.TextBox()
		Me.BrutoTxt = New System.Windows.Forms.TextBox()
		Me.LiquidoTxt = New System.Windows.Forms.TextBox()
		Me.MediaTxt = New System.Windows.Forms.TextBox()
		Me.TxAdmTxt = New System.Windows.Forms.TextBox()
		Me.IrrfTxt = New System.Windows.Forms.TextBox()
		Me.IssTxt = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.VencimentoChk = New System.Windows.Forms.CheckBox()
		Me.PagamentoChk = New System.Windows.Forms.CheckBox()
		Me.EmissaoChk = New System.Windows.Forms.CheckBox()
		Me.DaEmissaoPkr = New System.Windows.Forms.DateTimePicker()
		Me.aEmissaoPkr = New System.Windows.Forms.DateTimePicker()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SoPagosChk = New System.Windows.Forms.CheckBox()
		Me.SoEmAbertoChk = New System.Windows.Forms.CheckBox()
		CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'SairBtn
		'
		Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SairBtn.Location = New System.Drawing.Point(797, 426)
		Me.SairBtn.Name = "SairBtn"
		Me.SairBtn.Size = New System.Drawing.Size(75, 23)
		Me.SairBtn.TabIndex = 15
		Me.SairBtn.Text = "&Sair"
		Me.SairBtn.UseVisualStyleBackColor = True
		'
		'PesquisarBtn
		'
		Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.PesquisarBtn.Location = New System.Drawing.Point(797, 400)
		Me.PesquisarBtn.Name = "PesquisarBtn"
		Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
		Me.PesquisarBtn.TabIndex = 14
		Me.PesquisarBtn.Text = "&1-Pesquisar"
		Me.PesquisarBtn.UseVisualStyleBackColor = True
		'
		'ClienteLbl
		'
		Me.ClienteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ClienteLbl.AutoSize = True
		Me.ClienteLbl.Location = New System.Drawing.Point(12, 405)
		Me.ClienteLbl.Name = "ClienteLbl"
		Me.ClienteLbl.Size = New System.Drawing.Size(42, 13)
		Me.ClienteLbl.TabIndex = 2
		Me.ClienteLbl.Text = "Cliente:"
		'
		'ClienteTxt
		'
		Me.ClienteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ClienteTxt.Location = New System.Drawing.Point(60, 402)
		Me.ClienteTxt.MaxLength = 80
		Me.ClienteTxt.Name = "ClienteTxt"
		Me.ClienteTxt.Size = New System.Drawing.Size(251, 20)
		Me.ClienteTxt.TabIndex = 2
		'
		'DvwFaturas
		'
		Me.DvwFaturas.AllowUserToOrderColumns = True
		Me.DvwFaturas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DvwFaturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DvwFaturas.Location = New System.Drawing.Point(362, 12)
		Me.DvwFaturas.Name = "DvwFaturas"
		Me.DvwFaturas.Size = New System.Drawing.Size(510, 345)
		Me.DvwFaturas.TabIndex = 1
		'
		'DvwResumo
		'
		Me.DvwResumo.AllowUserToOrderColumns = True
		Me.DvwResumo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
		Me.DvwResumo.Name = "DvwResumo"
		Me.DvwResumo.Size = New System.Drawing.Size(343, 345)
		Me.DvwResumo.TabIndex = 0
		'
		'DoPagamentoPkr
		'
		Me.DoPagamentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DoPagamentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DoPagamentoPkr.Location = New System.Drawing.Point(389, 429)
		Me.DoPagamentoPkr.Name = "DoPagamentoPkr"
		Me.DoPagamentoPkr.Size = New System.Drawing.Size(100, 20)
		Me.DoPagamentoPkr.TabIndex = 10
		'
		'AoPagamentoPkr
		'
		Me.AoPagamentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.AoPagamentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.AoPagamentoPkr.Location = New System.Drawing.Point(514, 429)
		Me.AoPagamentoPkr.Name = "AoPagamentoPkr"
		Me.AoPagamentoPkr.Size = New System.Drawing.Size(100, 20)
		Me.AoPagamentoPkr.TabIndex = 11
		'
		'DoVencimentoPkr
		'
		Me.DoVencimentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DoVencimentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DoVencimentoPkr.Location = New System.Drawing.Point(389, 402)
		Me.DoVencimentoPkr.Name = "DoVencimentoPkr"
		Me.DoVencimentoPkr.Size = New System.Drawing.Size(100, 20)
		Me.DoVencimentoPkr.TabIndex = 7
		'
		'AoVencimentoPkr
		'
		Me.AoVencimentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.AoVencimentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.AoVencimentoPkr.Location = New System.Drawing.Point(514, 402)
		Me.AoVencimentoPkr.Name = "AoVencimentoPkr"
		Me.AoVencimentoPkr.Size = New System.Drawing.Size(100, 20)
		Me.AoVencimentoPkr.TabIndex = 8
		'
		'Label3
		'
		Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(495, 431)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(13, 13)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "a"
		'
		'Label4
		'
		Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(495, 405)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(13, 13)
		Me.Label4.TabIndex = 14
		Me.Label4.Text = "a"
		'
		'JurosTxt
		'
		Me.JurosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.JurosTxt.Location = New System.Drawing.Point(792, 376)
		Me.JurosTxt.MaxLength = 80
		Me.JurosTxt.Name = "JurosTxt"
		Me.JurosTxt.Size = New System.Drawing.Size(80, 20)
		Me.JurosTxt.TabIndex = 110
		Me.JurosTxt.TabStop = False
		Me.JurosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'MultaTxt
		'
		Me.MultaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MultaTxt.Location = New System.Drawing.Point(706, 376)
		Me.MultaTxt.MaxLength = 80
		Me.MultaTxt.Name = "MultaTxt"
		Me.MultaTxt.Size = New System.Drawing.Size(80, 20)
		Me.MultaTxt.TabIndex = 109
		Me.MultaTxt.TabStop = False
		Me.MultaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'FaturasTxt
		'
		Me.FaturasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FaturasTxt.Location = New System.Drawing.Point(18, 376)
		Me.FaturasTxt.MaxLength = 80
		Me.FaturasTxt.Name = "FaturasTxt"
		Me.FaturasTxt.Size = New System.Drawing.Size(80, 20)
		Me.FaturasTxt.TabIndex = 101
		Me.FaturasTxt.TabStop = False
		Me.FaturasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BoletosTxt
		'
		Me.BoletosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BoletosTxt.Location = New System.Drawing.Point(104, 376)
		Me.BoletosTxt.MaxLength = 80
		Me.BoletosTxt.Name = "BoletosTxt"
		Me.BoletosTxt.Size = New System.Drawing.Size(80, 20)
		Me.BoletosTxt.TabIndex = 102
		Me.BoletosTxt.TabStop = False
		Me.BoletosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BrutoTxt
		'
		Me.BrutoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BrutoTxt.Location = New System.Drawing.Point(190, 376)
		Me.BrutoTxt.MaxLength = 80
		Me.BrutoTxt.Name = "BrutoTxt"
		Me.BrutoTxt.Size = New System.Drawing.Size(80, 20)
		Me.BrutoTxt.TabIndex = 103
		Me.BrutoTxt.TabStop = False
		Me.BrutoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'LiquidoTxt
		'
		Me.LiquidoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LiquidoTxt.Location = New System.Drawing.Point(276, 376)
		Me.LiquidoTxt.MaxLength = 80
		Me.LiquidoTxt.Name = "LiquidoTxt"
		Me.LiquidoTxt.Size = New System.Drawing.Size(80, 20)
		Me.LiquidoTxt.TabIndex = 104
		Me.LiquidoTxt.TabStop = False
		Me.LiquidoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'MediaTxt
		'
		Me.MediaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MediaTxt.Location = New System.Drawing.Point(362, 376)
		Me.MediaTxt.MaxLength = 80
		Me.MediaTxt.Name = "MediaTxt"
		Me.MediaTxt.Size = New System.Drawing.Size(80, 20)
		Me.MediaTxt.TabIndex = 105
		Me.MediaTxt.TabStop = False
		Me.MediaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'TxAdmTxt
		'
		Me.TxAdmTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TxAdmTxt.Location = New System.Drawing.Point(448, 376)
		Me.TxAdmTxt.MaxLength = 80
		Me.TxAdmTxt.Name = "TxAdmTxt"
		Me.TxAdmTxt.Size = New System.Drawing.Size(80, 20)
		Me.TxAdmTxt.TabIndex = 106
		Me.TxAdmTxt.TabStop = False
		Me.TxAdmTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'IrrfTxt
		'
		Me.IrrfTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.IrrfTxt.Location = New System.Drawing.Point(534, 376)
		Me.IrrfTxt.MaxLength = 80
		Me.IrrfTxt.Name = "IrrfTxt"
		Me.IrrfTxt.Size = New System.Drawing.Size(80, 20)
		Me.IrrfTxt.TabIndex = 107
		Me.IrrfTxt.TabStop = False
		Me.IrrfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'IssTxt
		'
		Me.IssTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.IssTxt.Location = New System.Drawing.Point(620, 376)
		Me.IssTxt.MaxLength = 80
		Me.IssTxt.Name = "IssTxt"
		Me.IssTxt.Size = New System.Drawing.Size(80, 20)
		Me.IssTxt.TabIndex = 108
		Me.IssTxt.TabStop = False
		Me.IssTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label5
		'
		Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(59, 360)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(39, 13)
		Me.Label5.TabIndex = 26
		Me.Label5.Text = "faturas"
		'
		'Label6
		'
		Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(143, 360)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(41, 13)
		Me.Label6.TabIndex = 27
		Me.Label6.Text = "boletos"
		'
		'Label7
		'
		Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(239, 360)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(31, 13)
		Me.Label7.TabIndex = 28
		Me.Label7.Text = "bruto"
		'
		'Label8
		'
		Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(316, 360)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(39, 13)
		Me.Label8.TabIndex = 29
		Me.Label8.Text = "líquido"
		'
		'Label9
		'
		Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(407, 360)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(35, 13)
		Me.Label9.TabIndex = 30
		Me.Label9.Text = "média"
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(490, 360)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(38, 13)
		Me.Label10.TabIndex = 31
		Me.Label10.Text = "tx.adm"
		'
		'Label11
		'
		Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(582, 360)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(32, 13)
		Me.Label11.TabIndex = 32
		Me.Label11.Text = "IRRF"
		'
		'Label12
		'
		Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label12.AutoSize = True
		Me.Label12.Location = New System.Drawing.Point(676, 360)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(24, 13)
		Me.Label12.TabIndex = 33
		Me.Label12.Text = "ISS"
		'
		'Label13
		'
		Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label13.AutoSize = True
		Me.Label13.Location = New System.Drawing.Point(754, 360)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(32, 13)
		Me.Label13.TabIndex = 34
		Me.Label13.Text = "multa"
		'
		'Label14
		'
		Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(843, 360)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(29, 13)
		Me.Label14.TabIndex = 35
		Me.Label14.Text = "juros"
		'
		'VencimentoChk
		'
		Me.VencimentoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.VencimentoChk.AutoSize = True
		Me.VencimentoChk.Location = New System.Drawing.Point(317, 404)
		Me.VencimentoChk.Name = "VencimentoChk"
		Me.VencimentoChk.Size = New System.Drawing.Size(63, 17)
		Me.VencimentoChk.TabIndex = 6
		Me.VencimentoChk.Text = "Vencto:"
		Me.VencimentoChk.UseVisualStyleBackColor = True
		'
		'PagamentoChk
		'
		Me.PagamentoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.PagamentoChk.AutoSize = True
		Me.PagamentoChk.Location = New System.Drawing.Point(317, 430)
		Me.PagamentoChk.Name = "PagamentoChk"
		Me.PagamentoChk.Size = New System.Drawing.Size(57, 17)
		Me.PagamentoChk.TabIndex = 9
		Me.PagamentoChk.Text = "Pagto:"
		Me.PagamentoChk.UseVisualStyleBackColor = True
		'
		'EmissaoChk
		'
		Me.EmissaoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.EmissaoChk.AutoSize = True
		Me.EmissaoChk.Location = New System.Drawing.Point(12, 430)
		Me.EmissaoChk.Name = "EmissaoChk"
		Me.EmissaoChk.Size = New System.Drawing.Size(68, 17)
		Me.EmissaoChk.TabIndex = 3
		Me.EmissaoChk.Text = "Emissão:"
		Me.EmissaoChk.UseVisualStyleBackColor = True
		'
		'DaEmissaoPkr
		'
		Me.DaEmissaoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DaEmissaoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DaEmissaoPkr.Location = New System.Drawing.Point(86, 429)
		Me.DaEmissaoPkr.Name = "DaEmissaoPkr"
		Me.DaEmissaoPkr.Size = New System.Drawing.Size(100, 20)
		Me.DaEmissaoPkr.TabIndex = 4
		'
		'aEmissaoPkr
		'
		Me.aEmissaoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.aEmissaoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.aEmissaoPkr.Location = New System.Drawing.Point(211, 429)
		Me.aEmissaoPkr.Name = "aEmissaoPkr"
		Me.aEmissaoPkr.Size = New System.Drawing.Size(100, 20)
		Me.aEmissaoPkr.TabIndex = 5
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(192, 431)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(13, 13)
		Me.Label1.TabIndex = 108
		Me.Label1.Text = "a"
		'
		'SoPagosChk
		'
		Me.SoPagosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SoPagosChk.AutoSize = True
		Me.SoPagosChk.Location = New System.Drawing.Point(620, 430)
		Me.SoPagosChk.Name = "SoPagosChk"
		Me.SoPagosChk.Size = New System.Drawing.Size(132, 17)
		Me.SoPagosChk.TabIndex = 13
		Me.SoPagosChk.Text = "Somente títulos pagos"
		Me.SoPagosChk.UseVisualStyleBackColor = True
		'
		'SoEmAbertoChk
		'
		Me.SoEmAbertoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SoEmAbertoChk.AutoSize = True
		Me.SoEmAbertoChk.Location = New System.Drawing.Point(620, 404)
		Me.SoEmAbertoChk.Name = "SoEmAbertoChk"
		Me.SoEmAbertoChk.Size = New System.Drawing.Size(150, 17)
		Me.SoEmAbertoChk.TabIndex = 12
		Me.SoEmAbertoChk.Text = "Somente títulos em aberto"
		Me.SoEmAbertoChk.UseVisualStyleBackColor = True
		'
		'ConsultaFaturasFrm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(884, 461)
		Me.Controls.Add(Me.SoEmAbertoChk)
		Me.Controls.Add(Me.SoPagosChk)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.aEmissaoPkr)
		Me.Controls.Add(Me.DaEmissaoPkr)
		Me.Controls.Add(Me.EmissaoChk)
		Me.Controls.Add(Me.PagamentoChk)
		Me.Controls.Add(Me.VencimentoChk)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.IssTxt)
		Me.Controls.Add(Me.IrrfTxt)
		Me.Controls.Add(Me.TxAdmTxt)
		Me.Controls.Add(Me.MediaTxt)
		Me.Controls.Add(Me.LiquidoTxt)
		Me.Controls.Add(Me.BrutoTxt)
		Me.Controls.Add(Me.BoletosTxt)
		Me.Controls.Add(Me.FaturasTxt)
		Me.Controls.Add(Me.MultaTxt)
		Me.Controls.Add(Me.JurosTxt)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.AoVencimentoPkr)
		Me.Controls.Add(Me.DoVencimentoPkr)
		Me.Controls.Add(Me.AoPagamentoPkr)
		Me.Controls.Add(Me.DoPagamentoPkr)
		Me.Controls.Add(Me.ClienteTxt)
		Me.Controls.Add(Me.ClienteLbl)
		Me.Controls.Add(Me.PesquisarBtn)
		Me.Controls.Add(Me.SairBtn)
		Me.Controls.Add(Me.DvwResumo)
		Me.Controls.Add(Me.DvwFaturas)
		Me.MinimumSize = New System.Drawing.Size(900, 500)
		Me.Name = "ConsultaFaturasFrm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Consulta Faturas"
		CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents SairBtn As System.Windows.Forms.Button
	Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
	Friend WithEvents ClienteLbl As System.Windows.Forms.Label
	Friend WithEvents ClienteTxt As System.Windows.Forms.TextBox
	Friend WithEvents DvwFaturas As System.Windows.Forms.DataGridView
	Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
	Friend WithEvents DoPagamentoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents AoPagamentoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents DoVencimentoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents AoVencimentoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents JurosTxt As System.Windows.Forms.TextBox
	Friend WithEvents MultaTxt As System.Windows.Forms.TextBox
	Friend WithEvents FaturasTxt As System.Windows.Forms.TextBox
	Friend WithEvents BoletosTxt As System.Windows.Forms.TextBox
	Friend WithEvents BrutoTxt As System.Windows.Forms.TextBox
	Friend WithEvents LiquidoTxt As System.Windows.Forms.TextBox
	Friend WithEvents MediaTxt As System.Windows.Forms.TextBox
	Friend WithEvents TxAdmTxt As System.Windows.Forms.TextBox
	Friend WithEvents IrrfTxt As System.Windows.Forms.TextBox
	Friend WithEvents IssTxt As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents VencimentoChk As System.Windows.Forms.CheckBox
	Friend WithEvents PagamentoChk As System.Windows.Forms.CheckBox
	Friend WithEvents EmissaoChk As System.Windows.Forms.CheckBox
	Friend WithEvents DaEmissaoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents aEmissaoPkr As System.Windows.Forms.DateTimePicker
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents SoPagosChk As System.Windows.Forms.CheckBox
	Friend WithEvents SoEmAbertoChk As System.Windows.Forms.CheckBox
End Class
