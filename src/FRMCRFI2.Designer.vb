<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFI2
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Pgb = New System.Windows.Forms.ProgressBar()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwQrus = New System.Windows.Forms.DataGridView()
        Me.ImportarTmr = New System.Windows.Forms.Timer(Me.components)
        Me.ImportarAgoraBtn = New System.Windows.Forms.Button()
        Me.QrusLbl = New System.Windows.Forms.Label()
        Me.DvwUnidades = New System.Windows.Forms.DataGridView()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.PeriodoDeLbl = New System.Windows.Forms.Label()
        Me.PeriodoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.PeriodoAteLbl = New System.Windows.Forms.Label()
        Me.PeriodoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.FormaPagamentoCbx = New System.Windows.Forms.ComboBox()
        Me.DvwContratos = New System.Windows.Forms.DataGridView()
        Me.FormaPagamentoLbl = New System.Windows.Forms.Label()
        Me.PesquisarGbx = New System.Windows.Forms.GroupBox()
        Me.QrusTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarNoPortalChk = New System.Windows.Forms.CheckBox()
        Me.SqlTxt = New System.Windows.Forms.TextBox()
        Me.ImportarDePkr = New System.Windows.Forms.DateTimePicker()
        Me.ImportarDeLbl = New System.Windows.Forms.Label()
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwUnidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PesquisarGbx.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pgb
        '
        Me.Pgb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pgb.Location = New System.Drawing.Point(12, 497)
        Me.Pgb.Name = "Pgb"
        Me.Pgb.Size = New System.Drawing.Size(596, 23)
        Me.Pgb.TabIndex = 11
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(835, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(100, 23)
        Me.SairBtn.TabIndex = 16
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 528)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(421, 20)
        Me.StatusTxt.TabIndex = 12
        '
        'DvwQrus
        '
        Me.DvwQrus.AllowUserToOrderColumns = True
        Me.DvwQrus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQrus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQrus.Location = New System.Drawing.Point(12, 12)
        Me.DvwQrus.Name = "DvwQrus"
        Me.DvwQrus.Size = New System.Drawing.Size(817, 420)
        Me.DvwQrus.TabIndex = 3
        '
        'ImportarTmr
        '
        Me.ImportarTmr.Interval = 30000
        '
        'ImportarAgoraBtn
        '
        Me.ImportarAgoraBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportarAgoraBtn.Location = New System.Drawing.Point(735, 526)
        Me.ImportarAgoraBtn.Name = "ImportarAgoraBtn"
        Me.ImportarAgoraBtn.Size = New System.Drawing.Size(94, 23)
        Me.ImportarAgoraBtn.TabIndex = 15
        Me.ImportarAgoraBtn.Text = "&2-Importar agora"
        Me.ImportarAgoraBtn.UseVisualStyleBackColor = True
        '
        'QrusLbl
        '
        Me.QrusLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusLbl.AutoSize = True
        Me.QrusLbl.Location = New System.Drawing.Point(832, 9)
        Me.QrusLbl.Name = "QrusLbl"
        Me.QrusLbl.Size = New System.Drawing.Size(36, 13)
        Me.QrusLbl.TabIndex = 13
        Me.QrusLbl.Text = "QRUs"
        '
        'DvwUnidades
        '
        Me.DvwUnidades.AllowUserToOrderColumns = True
        Me.DvwUnidades.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwUnidades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwUnidades.Location = New System.Drawing.Point(300, 12)
        Me.DvwUnidades.Name = "DvwUnidades"
        Me.DvwUnidades.Size = New System.Drawing.Size(255, 420)
        Me.DvwUnidades.TabIndex = 1
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(561, 12)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(374, 420)
        Me.DvwCorridas.TabIndex = 2
        '
        'PeriodoDeLbl
        '
        Me.PeriodoDeLbl.AutoSize = True
        Me.PeriodoDeLbl.Location = New System.Drawing.Point(-3, 22)
        Me.PeriodoDeLbl.Name = "PeriodoDeLbl"
        Me.PeriodoDeLbl.Size = New System.Drawing.Size(48, 13)
        Me.PeriodoDeLbl.TabIndex = 4
        Me.PeriodoDeLbl.Text = "Período:"
        '
        'PeriodoDePkr
        '
        Me.PeriodoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PeriodoDePkr.Location = New System.Drawing.Point(51, 19)
        Me.PeriodoDePkr.Name = "PeriodoDePkr"
        Me.PeriodoDePkr.Size = New System.Drawing.Size(100, 20)
        Me.PeriodoDePkr.TabIndex = 5
        '
        'PeriodoAteLbl
        '
        Me.PeriodoAteLbl.AutoSize = True
        Me.PeriodoAteLbl.Location = New System.Drawing.Point(157, 22)
        Me.PeriodoAteLbl.Name = "PeriodoAteLbl"
        Me.PeriodoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.PeriodoAteLbl.TabIndex = 6
        Me.PeriodoAteLbl.Text = "a"
        '
        'PeriodoAtePkr
        '
        Me.PeriodoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PeriodoAtePkr.Location = New System.Drawing.Point(176, 19)
        Me.PeriodoAtePkr.Name = "PeriodoAtePkr"
        Me.PeriodoAtePkr.Size = New System.Drawing.Size(100, 20)
        Me.PeriodoAtePkr.TabIndex = 7
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(546, 17)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 10
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'FormaPagamentoCbx
        '
        Me.FormaPagamentoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormaPagamentoCbx.FormattingEnabled = True
        Me.FormaPagamentoCbx.Location = New System.Drawing.Point(398, 19)
        Me.FormaPagamentoCbx.Name = "FormaPagamentoCbx"
        Me.FormaPagamentoCbx.Size = New System.Drawing.Size(142, 21)
        Me.FormaPagamentoCbx.TabIndex = 9
        '
        'DvwContratos
        '
        Me.DvwContratos.AllowUserToOrderColumns = True
        Me.DvwContratos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwContratos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContratos.Location = New System.Drawing.Point(12, 12)
        Me.DvwContratos.Name = "DvwContratos"
        Me.DvwContratos.Size = New System.Drawing.Size(279, 420)
        Me.DvwContratos.TabIndex = 0
        '
        'FormaPagamentoLbl
        '
        Me.FormaPagamentoLbl.AutoSize = True
        Me.FormaPagamentoLbl.Location = New System.Drawing.Point(282, 22)
        Me.FormaPagamentoLbl.Name = "FormaPagamentoLbl"
        Me.FormaPagamentoLbl.Size = New System.Drawing.Size(110, 13)
        Me.FormaPagamentoLbl.TabIndex = 8
        Me.FormaPagamentoLbl.Text = "Forma de pagamento:"
        '
        'PesquisarGbx
        '
        Me.PesquisarGbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarGbx.Controls.Add(Me.PesquisarBtn)
        Me.PesquisarGbx.Controls.Add(Me.FormaPagamentoLbl)
        Me.PesquisarGbx.Controls.Add(Me.PeriodoDePkr)
        Me.PesquisarGbx.Controls.Add(Me.FormaPagamentoCbx)
        Me.PesquisarGbx.Controls.Add(Me.PeriodoDeLbl)
        Me.PesquisarGbx.Controls.Add(Me.PeriodoAtePkr)
        Me.PesquisarGbx.Controls.Add(Me.PeriodoAteLbl)
        Me.PesquisarGbx.Location = New System.Drawing.Point(12, 438)
        Me.PesquisarGbx.Name = "PesquisarGbx"
        Me.PesquisarGbx.Size = New System.Drawing.Size(631, 53)
        Me.PesquisarGbx.TabIndex = 17
        Me.PesquisarGbx.TabStop = False
        '
        'QrusTxt
        '
        Me.QrusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusTxt.Location = New System.Drawing.Point(835, 25)
        Me.QrusTxt.Multiline = True
        Me.QrusTxt.Name = "QrusTxt"
        Me.QrusTxt.Size = New System.Drawing.Size(100, 495)
        Me.QrusTxt.TabIndex = 18
        '
        'PesquisarNoPortalChk
        '
        Me.PesquisarNoPortalChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarNoPortalChk.AutoSize = True
        Me.PesquisarNoPortalChk.Location = New System.Drawing.Point(614, 530)
        Me.PesquisarNoPortalChk.Name = "PesquisarNoPortalChk"
        Me.PesquisarNoPortalChk.Size = New System.Drawing.Size(115, 17)
        Me.PesquisarNoPortalChk.TabIndex = 19
        Me.PesquisarNoPortalChk.Text = "pesquisar no portal"
        Me.PesquisarNoPortalChk.UseVisualStyleBackColor = True
        '
        'SqlTxt
        '
        Me.SqlTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SqlTxt.Location = New System.Drawing.Point(12, 438)
        Me.SqlTxt.Multiline = True
        Me.SqlTxt.Name = "SqlTxt"
        Me.SqlTxt.Size = New System.Drawing.Size(817, 82)
        Me.SqlTxt.TabIndex = 20
        Me.SqlTxt.Visible = False
        '
        'ImportarDePkr
        '
        Me.ImportarDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportarDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ImportarDePkr.Location = New System.Drawing.Point(508, 529)
        Me.ImportarDePkr.Name = "ImportarDePkr"
        Me.ImportarDePkr.Size = New System.Drawing.Size(100, 20)
        Me.ImportarDePkr.TabIndex = 22
        Me.ImportarDePkr.Visible = False
        '
        'ImportarDeLbl
        '
        Me.ImportarDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportarDeLbl.AutoSize = True
        Me.ImportarDeLbl.Location = New System.Drawing.Point(439, 531)
        Me.ImportarDeLbl.Name = "ImportarDeLbl"
        Me.ImportarDeLbl.Size = New System.Drawing.Size(63, 13)
        Me.ImportarDeLbl.TabIndex = 21
        Me.ImportarDeLbl.Text = "Importar de:"
        '
        'FRMCRFI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 561)
        Me.Controls.Add(Me.ImportarDePkr)
        Me.Controls.Add(Me.ImportarDeLbl)
        Me.Controls.Add(Me.PesquisarNoPortalChk)
        Me.Controls.Add(Me.QrusTxt)
        Me.Controls.Add(Me.PesquisarGbx)
        Me.Controls.Add(Me.QrusLbl)
        Me.Controls.Add(Me.ImportarAgoraBtn)
        Me.Controls.Add(Me.Pgb)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwCorridas)
        Me.Controls.Add(Me.DvwUnidades)
        Me.Controls.Add(Me.DvwContratos)
        Me.Controls.Add(Me.DvwQrus)
        Me.Controls.Add(Me.SqlTxt)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMCRFI2"
        Me.Text = "FRMCRFI2 - QRUs EvraVex"
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwUnidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PesquisarGbx.ResumeLayout(False)
        Me.PesquisarGbx.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pgb As System.Windows.Forms.ProgressBar
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwQrus As System.Windows.Forms.DataGridView
    Friend WithEvents ImportarTmr As System.Windows.Forms.Timer
    Friend WithEvents ImportarAgoraBtn As System.Windows.Forms.Button
    Friend WithEvents QrusLbl As System.Windows.Forms.Label
    Friend WithEvents DvwUnidades As System.Windows.Forms.DataGridView
    Friend WithEvents DvwCorridas As System.Windows.Forms.DataGridView
    Friend WithEvents PeriodoDeLbl As System.Windows.Forms.Label
    Friend WithEvents PeriodoDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PeriodoAteLbl As System.Windows.Forms.Label
    Friend WithEvents PeriodoAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents FormaPagamentoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DvwContratos As System.Windows.Forms.DataGridView
    Friend WithEvents FormaPagamentoLbl As System.Windows.Forms.Label
    Friend WithEvents PesquisarGbx As System.Windows.Forms.GroupBox
    Friend WithEvents QrusTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarNoPortalChk As System.Windows.Forms.CheckBox
    Friend WithEvents SqlTxt As System.Windows.Forms.TextBox
    Friend WithEvents ImportarDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents ImportarDeLbl As System.Windows.Forms.Label
End Class
