<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMDPTC1
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwDepositos = New System.Windows.Forms.DataGridView()
        Me.TpDepositanteCbx = New System.Windows.Forms.ComboBox()
        Me.TpDepositanteLbl = New System.Windows.Forms.Label()
        Me.DtDepositoDeLbl = New System.Windows.Forms.Label()
        Me.DtDepositoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.DtDepositoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.DtDepositoAteLbl = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.VrSaldoRdTxt = New System.Windows.Forms.TextBox()
        Me.AgruparCbx = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DvwPendentes = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPendentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(300, 508)
        Me.DvwResumo.TabIndex = 0
        '
        'DvwDepositos
        '
        Me.DvwDepositos.AllowUserToOrderColumns = True
        Me.DvwDepositos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDepositos.Location = New System.Drawing.Point(318, 250)
        Me.DvwDepositos.Name = "DvwDepositos"
        Me.DvwDepositos.Size = New System.Drawing.Size(554, 270)
        Me.DvwDepositos.TabIndex = 3
        '
        'TpDepositanteCbx
        '
        Me.TpDepositanteCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TpDepositanteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TpDepositanteCbx.FormattingEnabled = True
        Me.TpDepositanteCbx.Location = New System.Drawing.Point(336, 528)
        Me.TpDepositanteCbx.Name = "TpDepositanteCbx"
        Me.TpDepositanteCbx.Size = New System.Drawing.Size(95, 21)
        Me.TpDepositanteCbx.TabIndex = 9
        '
        'TpDepositanteLbl
        '
        Me.TpDepositanteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TpDepositanteLbl.AutoSize = True
        Me.TpDepositanteLbl.Location = New System.Drawing.Point(299, 531)
        Me.TpDepositanteLbl.Name = "TpDepositanteLbl"
        Me.TpDepositanteLbl.Size = New System.Drawing.Size(31, 13)
        Me.TpDepositanteLbl.TabIndex = 8
        Me.TpDepositanteLbl.Text = "Tipo:"
        '
        'DtDepositoDeLbl
        '
        Me.DtDepositoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoDeLbl.AutoSize = True
        Me.DtDepositoDeLbl.Location = New System.Drawing.Point(437, 531)
        Me.DtDepositoDeLbl.Name = "DtDepositoDeLbl"
        Me.DtDepositoDeLbl.Size = New System.Drawing.Size(52, 13)
        Me.DtDepositoDeLbl.TabIndex = 10
        Me.DtDepositoDeLbl.Text = "Depósito:"
        '
        'DtDepositoAtePkr
        '
        Me.DtDepositoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtDepositoAtePkr.Location = New System.Drawing.Point(615, 529)
        Me.DtDepositoAtePkr.Name = "DtDepositoAtePkr"
        Me.DtDepositoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.DtDepositoAtePkr.TabIndex = 13
        '
        'DtDepositoDePkr
        '
        Me.DtDepositoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtDepositoDePkr.Location = New System.Drawing.Point(495, 529)
        Me.DtDepositoDePkr.Name = "DtDepositoDePkr"
        Me.DtDepositoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.DtDepositoDePkr.TabIndex = 11
        '
        'DtDepositoAteLbl
        '
        Me.DtDepositoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoAteLbl.AutoSize = True
        Me.DtDepositoAteLbl.Location = New System.Drawing.Point(596, 531)
        Me.DtDepositoAteLbl.Name = "DtDepositoAteLbl"
        Me.DtDepositoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DtDepositoAteLbl.TabIndex = 12
        Me.DtDepositoAteLbl.Text = "a"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(203, 528)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(90, 21)
        Me.SituacaoCbx.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(145, 531)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Situação:"
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 15
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(716, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 14
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(318, 12)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(554, 200)
        Me.DvwLancamentos.TabIndex = 1
        '
        'VrSaldoRdTxt
        '
        Me.VrSaldoRdTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrSaldoRdTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrSaldoRdTxt.Location = New System.Drawing.Point(756, 218)
        Me.VrSaldoRdTxt.Name = "VrSaldoRdTxt"
        Me.VrSaldoRdTxt.Size = New System.Drawing.Size(116, 26)
        Me.VrSaldoRdTxt.TabIndex = 2
        Me.VrSaldoRdTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AgruparCbx
        '
        Me.AgruparCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgruparCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AgruparCbx.FormattingEnabled = True
        Me.AgruparCbx.Location = New System.Drawing.Point(62, 528)
        Me.AgruparCbx.Name = "AgruparCbx"
        Me.AgruparCbx.Size = New System.Drawing.Size(77, 21)
        Me.AgruparCbx.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Agrupar:"
        '
        'DvwPendentes
        '
        Me.DvwPendentes.AllowUserToOrderColumns = True
        Me.DvwPendentes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwPendentes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPendentes.Location = New System.Drawing.Point(318, 218)
        Me.DvwPendentes.Name = "DvwPendentes"
        Me.DvwPendentes.Size = New System.Drawing.Size(432, 26)
        Me.DvwPendentes.TabIndex = 16
        '
        'FRMDPTC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.DvwPendentes)
        Me.Controls.Add(Me.AgruparCbx)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VrSaldoRdTxt)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.TpDepositanteCbx)
        Me.Controls.Add(Me.TpDepositanteLbl)
        Me.Controls.Add(Me.DtDepositoDeLbl)
        Me.Controls.Add(Me.DtDepositoAtePkr)
        Me.Controls.Add(Me.DtDepositoDePkr)
        Me.Controls.Add(Me.DtDepositoAteLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DvwDepositos)
        Me.Controls.Add(Me.DvwResumo)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMDPTC1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDPTC1 - Consulta RDs"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPendentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwDepositos As DataGridView
    Friend WithEvents TpDepositanteCbx As ComboBox
    Friend WithEvents TpDepositanteLbl As Label
    Friend WithEvents DtDepositoDeLbl As Label
    Friend WithEvents DtDepositoAtePkr As DateTimePicker
    Friend WithEvents DtDepositoDePkr As DateTimePicker
    Friend WithEvents DtDepositoAteLbl As Label
    Friend WithEvents SituacaoCbx As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents DvwLancamentos As DataGridView
    Friend WithEvents VrSaldoRdTxt As TextBox
    Friend WithEvents AgruparCbx As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DvwPendentes As DataGridView
End Class
