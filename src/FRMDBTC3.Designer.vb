<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTC3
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
        Me.DvwDevedores = New System.Windows.Forms.DataGridView()
        Me.DvwTitulos = New System.Windows.Forms.DataGridView()
        Me.OcorrenciaTxt = New System.Windows.Forms.TextBox()
        Me.AlteradoEmPorTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DvwOcorrencias = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PagamentoTxt = New System.Windows.Forms.TextBox()
        Me.NaoCobrarChk = New System.Windows.Forms.CheckBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.VencimentoPkr = New System.Windows.Forms.DateTimePicker()
        Me.TotaisTxt = New System.Windows.Forms.TextBox()
        Me.TipoCbx = New System.Windows.Forms.ComboBox()
        Me.ContatoPnl = New System.Windows.Forms.Panel()
        Me.CobrarCbx = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrejuizoChk = New System.Windows.Forms.CheckBox()
        CType(Me.DvwDevedores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwOcorrencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContatoPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'DvwDevedores
        '
        Me.DvwDevedores.AllowUserToOrderColumns = True
        Me.DvwDevedores.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDevedores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDevedores.Location = New System.Drawing.Point(12, 12)
        Me.DvwDevedores.Name = "DvwDevedores"
        Me.DvwDevedores.Size = New System.Drawing.Size(860, 233)
        Me.DvwDevedores.TabIndex = 0
        '
        'DvwTitulos
        '
        Me.DvwTitulos.AllowUserToOrderColumns = True
        Me.DvwTitulos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwTitulos.Location = New System.Drawing.Point(12, 251)
        Me.DvwTitulos.Name = "DvwTitulos"
        Me.DvwTitulos.Size = New System.Drawing.Size(454, 243)
        Me.DvwTitulos.TabIndex = 1
        '
        'OcorrenciaTxt
        '
        Me.OcorrenciaTxt.Location = New System.Drawing.Point(0, 38)
        Me.OcorrenciaTxt.Multiline = True
        Me.OcorrenciaTxt.Name = "OcorrenciaTxt"
        Me.OcorrenciaTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OcorrenciaTxt.Size = New System.Drawing.Size(400, 70)
        Me.OcorrenciaTxt.TabIndex = 4
        '
        'AlteradoEmPorTxt
        '
        Me.AlteradoEmPorTxt.Location = New System.Drawing.Point(0, 114)
        Me.AlteradoEmPorTxt.Name = "AlteradoEmPorTxt"
        Me.AlteradoEmPorTxt.Size = New System.Drawing.Size(400, 20)
        Me.AlteradoEmPorTxt.TabIndex = 5
        Me.AlteradoEmPorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-3, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Obs do contato:"
        '
        'DvwOcorrencias
        '
        Me.DvwOcorrencias.AllowUserToOrderColumns = True
        Me.DvwOcorrencias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwOcorrencias.Location = New System.Drawing.Point(472, 251)
        Me.DvwOcorrencias.Name = "DvwOcorrencias"
        Me.DvwOcorrencias.Size = New System.Drawing.Size(400, 129)
        Me.DvwOcorrencias.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(197, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Previsão de pagamento:"
        '
        'PagamentoTxt
        '
        Me.PagamentoTxt.Location = New System.Drawing.Point(325, 15)
        Me.PagamentoTxt.MaxLength = 10
        Me.PagamentoTxt.Name = "PagamentoTxt"
        Me.PagamentoTxt.Size = New System.Drawing.Size(75, 20)
        Me.PagamentoTxt.TabIndex = 2
        Me.PagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NaoCobrarChk
        '
        Me.NaoCobrarChk.AutoSize = True
        Me.NaoCobrarChk.Location = New System.Drawing.Point(0, 2)
        Me.NaoCobrarChk.Name = "NaoCobrarChk"
        Me.NaoCobrarChk.Size = New System.Drawing.Size(140, 17)
        Me.NaoCobrarChk.TabIndex = 0
        Me.NaoCobrarChk.Text = "não cobrar até 2ª ordem"
        Me.NaoCobrarChk.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(613, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(86, 23)
        Me.PesquisarBtn.TabIndex = 10
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 12
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(705, 526)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(86, 23)
        Me.GravarBtn.TabIndex = 11
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(160, 531)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Títulos com vencimento até:"
        '
        'VencimentoPkr
        '
        Me.VencimentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoPkr.Location = New System.Drawing.Point(308, 529)
        Me.VencimentoPkr.Name = "VencimentoPkr"
        Me.VencimentoPkr.Size = New System.Drawing.Size(100, 20)
        Me.VencimentoPkr.TabIndex = 7
        '
        'TotaisTxt
        '
        Me.TotaisTxt.Location = New System.Drawing.Point(12, 500)
        Me.TotaisTxt.Name = "TotaisTxt"
        Me.TotaisTxt.Size = New System.Drawing.Size(454, 20)
        Me.TotaisTxt.TabIndex = 4
        '
        'TipoCbx
        '
        Me.TipoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoCbx.FormattingEnabled = True
        Me.TipoCbx.Location = New System.Drawing.Point(12, 528)
        Me.TipoCbx.Name = "TipoCbx"
        Me.TipoCbx.Size = New System.Drawing.Size(142, 21)
        Me.TipoCbx.TabIndex = 5
        '
        'ContatoPnl
        '
        Me.ContatoPnl.Controls.Add(Me.PrejuizoChk)
        Me.ContatoPnl.Controls.Add(Me.OcorrenciaTxt)
        Me.ContatoPnl.Controls.Add(Me.Label2)
        Me.ContatoPnl.Controls.Add(Me.NaoCobrarChk)
        Me.ContatoPnl.Controls.Add(Me.PagamentoTxt)
        Me.ContatoPnl.Controls.Add(Me.Label3)
        Me.ContatoPnl.Controls.Add(Me.AlteradoEmPorTxt)
        Me.ContatoPnl.Location = New System.Drawing.Point(472, 386)
        Me.ContatoPnl.Name = "ContatoPnl"
        Me.ContatoPnl.Size = New System.Drawing.Size(400, 134)
        Me.ContatoPnl.TabIndex = 3
        '
        'CobrarCbx
        '
        Me.CobrarCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CobrarCbx.FormattingEnabled = True
        Me.CobrarCbx.Location = New System.Drawing.Point(472, 528)
        Me.CobrarCbx.Name = "CobrarCbx"
        Me.CobrarCbx.Size = New System.Drawing.Size(135, 21)
        Me.CobrarCbx.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(425, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Cobrar:"
        '
        'PrejuizoChk
        '
        Me.PrejuizoChk.AutoSize = True
        Me.PrejuizoChk.Location = New System.Drawing.Point(200, 2)
        Me.PrejuizoChk.Name = "PrejuizoChk"
        Me.PrejuizoChk.Size = New System.Drawing.Size(109, 17)
        Me.PrejuizoChk.TabIndex = 6
        Me.PrejuizoChk.Text = "Registrar prejuízo"
        Me.PrejuizoChk.UseVisualStyleBackColor = True
        '
        'FRMDBTC3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CobrarCbx)
        Me.Controls.Add(Me.ContatoPnl)
        Me.Controls.Add(Me.TipoCbx)
        Me.Controls.Add(Me.TotaisTxt)
        Me.Controls.Add(Me.VencimentoPkr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DvwOcorrencias)
        Me.Controls.Add(Me.DvwTitulos)
        Me.Controls.Add(Me.DvwDevedores)
        Me.Name = "FRMDBTC3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDBTC3"
        CType(Me.DvwDevedores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwOcorrencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContatoPnl.ResumeLayout(False)
        Me.ContatoPnl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DvwDevedores As System.Windows.Forms.DataGridView
    Friend WithEvents DvwTitulos As System.Windows.Forms.DataGridView
    Friend WithEvents OcorrenciaTxt As System.Windows.Forms.TextBox
    Friend WithEvents AlteradoEmPorTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DvwOcorrencias As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PagamentoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NaoCobrarChk As System.Windows.Forms.CheckBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents VencimentoPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents TotaisTxt As System.Windows.Forms.TextBox
    Friend WithEvents TipoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents ContatoPnl As System.Windows.Forms.Panel
    Friend WithEvents CobrarCbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrejuizoChk As System.Windows.Forms.CheckBox
End Class
