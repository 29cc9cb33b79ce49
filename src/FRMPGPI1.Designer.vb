<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPGPI1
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
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.RecebimentoDeLbl = New System.Windows.Forms.Label()
        Me.RecebimentoAteLbl = New System.Windows.Forms.Label()
        Me.RecebimentoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.RecebimentoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RepassePkr = New System.Windows.Forms.DateTimePicker()
        Me.DvwRepasse = New System.Windows.Forms.DataGridView()
        Me.DvwFaturas = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.BoletoPbx = New System.Windows.Forms.PictureBox()
        Me.QtFaturasLbl = New System.Windows.Forms.Label()
        Me.VrFaturasLbl = New System.Windows.Forms.Label()
        Me.QtFaturasTxt = New System.Windows.Forms.TextBox()
        Me.VrFaturasTxt = New System.Windows.Forms.TextBox()
        Me.NovoRepasseChk = New System.Windows.Forms.CheckBox()
        Me.DvwErros = New System.Windows.Forms.DataGridView()
        CType(Me.DvwRepasse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwErros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(843, 576)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 131
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(924, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(68, 23)
        Me.SairBtn.TabIndex = 132
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'RecebimentoDeLbl
        '
        Me.RecebimentoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecebimentoDeLbl.AutoSize = True
        Me.RecebimentoDeLbl.Location = New System.Drawing.Point(528, 581)
        Me.RecebimentoDeLbl.Name = "RecebimentoDeLbl"
        Me.RecebimentoDeLbl.Size = New System.Drawing.Size(88, 13)
        Me.RecebimentoDeLbl.TabIndex = 127
        Me.RecebimentoDeLbl.Text = "Recebimento de:"
        '
        'RecebimentoAteLbl
        '
        Me.RecebimentoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecebimentoAteLbl.AutoSize = True
        Me.RecebimentoAteLbl.Location = New System.Drawing.Point(723, 581)
        Me.RecebimentoAteLbl.Name = "RecebimentoAteLbl"
        Me.RecebimentoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.RecebimentoAteLbl.TabIndex = 129
        Me.RecebimentoAteLbl.Text = "a"
        '
        'RecebimentoDePkr
        '
        Me.RecebimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecebimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.RecebimentoDePkr.Location = New System.Drawing.Point(622, 579)
        Me.RecebimentoDePkr.Name = "RecebimentoDePkr"
        Me.RecebimentoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.RecebimentoDePkr.TabIndex = 128
        '
        'RecebimentoAtePkr
        '
        Me.RecebimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecebimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.RecebimentoAtePkr.Location = New System.Drawing.Point(742, 579)
        Me.RecebimentoAtePkr.Name = "RecebimentoAtePkr"
        Me.RecebimentoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.RecebimentoAtePkr.TabIndex = 130
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(352, 581)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 125
        Me.Label1.Text = "Data repasse:"
        '
        'RepassePkr
        '
        Me.RepassePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RepassePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.RepassePkr.Location = New System.Drawing.Point(427, 579)
        Me.RepassePkr.Name = "RepassePkr"
        Me.RepassePkr.Size = New System.Drawing.Size(95, 20)
        Me.RepassePkr.TabIndex = 126
        '
        'DvwRepasse
        '
        Me.DvwRepasse.AllowUserToOrderColumns = True
        Me.DvwRepasse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwRepasse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRepasse.Location = New System.Drawing.Point(12, 12)
        Me.DvwRepasse.Name = "DvwRepasse"
        Me.DvwRepasse.Size = New System.Drawing.Size(140, 532)
        Me.DvwRepasse.TabIndex = 0
        '
        'DvwFaturas
        '
        Me.DvwFaturas.AllowUserToOrderColumns = True
        Me.DvwFaturas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwFaturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFaturas.Location = New System.Drawing.Point(158, 12)
        Me.DvwFaturas.Name = "DvwFaturas"
        Me.DvwFaturas.Size = New System.Drawing.Size(598, 532)
        Me.DvwFaturas.TabIndex = 1
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 550)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(980, 20)
        Me.StatusTxt.TabIndex = 4
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(762, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(230, 200)
        Me.DvwResumo.TabIndex = 2
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(762, 218)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(230, 326)
        Me.DvwBoletos.TabIndex = 3
        '
        'BoletoPbx
        '
        Me.BoletoPbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BoletoPbx.Location = New System.Drawing.Point(12, 12)
        Me.BoletoPbx.Name = "BoletoPbx"
        Me.BoletoPbx.Size = New System.Drawing.Size(744, 532)
        Me.BoletoPbx.TabIndex = 119
        Me.BoletoPbx.TabStop = False
        Me.BoletoPbx.Visible = False
        '
        'QtFaturasLbl
        '
        Me.QtFaturasLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QtFaturasLbl.AutoSize = True
        Me.QtFaturasLbl.Location = New System.Drawing.Point(108, 581)
        Me.QtFaturasLbl.Name = "QtFaturasLbl"
        Me.QtFaturasLbl.Size = New System.Drawing.Size(56, 13)
        Me.QtFaturasLbl.TabIndex = 121
        Me.QtFaturasLbl.Text = "Qt.faturas:"
        Me.QtFaturasLbl.Visible = False
        '
        'VrFaturasLbl
        '
        Me.VrFaturasLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrFaturasLbl.AutoSize = True
        Me.VrFaturasLbl.Location = New System.Drawing.Point(221, 581)
        Me.VrFaturasLbl.Name = "VrFaturasLbl"
        Me.VrFaturasLbl.Size = New System.Drawing.Size(34, 13)
        Me.VrFaturasLbl.TabIndex = 123
        Me.VrFaturasLbl.Text = "Valor:"
        Me.VrFaturasLbl.Visible = False
        '
        'QtFaturasTxt
        '
        Me.QtFaturasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QtFaturasTxt.Location = New System.Drawing.Point(170, 578)
        Me.QtFaturasTxt.MaxLength = 6
        Me.QtFaturasTxt.Name = "QtFaturasTxt"
        Me.QtFaturasTxt.Size = New System.Drawing.Size(45, 20)
        Me.QtFaturasTxt.TabIndex = 122
        Me.QtFaturasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.QtFaturasTxt.Visible = False
        '
        'VrFaturasTxt
        '
        Me.VrFaturasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrFaturasTxt.Location = New System.Drawing.Point(261, 578)
        Me.VrFaturasTxt.MaxLength = 14
        Me.VrFaturasTxt.Name = "VrFaturasTxt"
        Me.VrFaturasTxt.Size = New System.Drawing.Size(85, 20)
        Me.VrFaturasTxt.TabIndex = 124
        Me.VrFaturasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VrFaturasTxt.Visible = False
        '
        'NovoRepasseChk
        '
        Me.NovoRepasseChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NovoRepasseChk.AutoSize = True
        Me.NovoRepasseChk.Location = New System.Drawing.Point(12, 580)
        Me.NovoRepasseChk.Name = "NovoRepasseChk"
        Me.NovoRepasseChk.Size = New System.Drawing.Size(90, 17)
        Me.NovoRepasseChk.TabIndex = 120
        Me.NovoRepasseChk.Text = "novo repasse"
        Me.NovoRepasseChk.UseVisualStyleBackColor = True
        '
        'DvwErros
        '
        Me.DvwErros.AllowUserToOrderColumns = True
        Me.DvwErros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwErros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwErros.Location = New System.Drawing.Point(671, 513)
        Me.DvwErros.Name = "DvwErros"
        Me.DvwErros.Size = New System.Drawing.Size(75, 20)
        Me.DvwErros.TabIndex = 125
        '
        'FRMPGPI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 611)
        Me.Controls.Add(Me.DvwErros)
        Me.Controls.Add(Me.NovoRepasseChk)
        Me.Controls.Add(Me.VrFaturasTxt)
        Me.Controls.Add(Me.QtFaturasTxt)
        Me.Controls.Add(Me.VrFaturasLbl)
        Me.Controls.Add(Me.QtFaturasLbl)
        Me.Controls.Add(Me.DvwBoletos)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwFaturas)
        Me.Controls.Add(Me.DvwRepasse)
        Me.Controls.Add(Me.RepassePkr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RecebimentoAtePkr)
        Me.Controls.Add(Me.RecebimentoDePkr)
        Me.Controls.Add(Me.RecebimentoAteLbl)
        Me.Controls.Add(Me.RecebimentoDeLbl)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.BoletoPbx)
        Me.Name = "FRMPGPI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMPGPI1 - Geração de repasse"
        CType(Me.DvwRepasse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwErros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents RecebimentoDeLbl As System.Windows.Forms.Label
    Friend WithEvents RecebimentoAteLbl As System.Windows.Forms.Label
    Friend WithEvents RecebimentoDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents RecebimentoAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RepassePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DvwRepasse As System.Windows.Forms.DataGridView
    Friend WithEvents DvwFaturas As System.Windows.Forms.DataGridView
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents DvwBoletos As System.Windows.Forms.DataGridView
    Friend WithEvents BoletoPbx As System.Windows.Forms.PictureBox
    Friend WithEvents QtFaturasLbl As System.Windows.Forms.Label
    Friend WithEvents VrFaturasLbl As System.Windows.Forms.Label
    Friend WithEvents QtFaturasTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrFaturasTxt As System.Windows.Forms.TextBox
    Friend WithEvents NovoRepasseChk As System.Windows.Forms.CheckBox
    Friend WithEvents DvwErros As System.Windows.Forms.DataGridView
End Class
