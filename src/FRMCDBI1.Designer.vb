<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCDBI1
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
        Me.ParcelasTxt = New System.Windows.Forms.TextBox()
        Me.ParcelaTxt = New System.Windows.Forms.TextBox()
        Me.DiasTxt = New System.Windows.Forms.TextBox()
        Me.IncluirMesmoVencimentoChk = New System.Windows.Forms.CheckBox()
        Me.AlterarDadosChk = New System.Windows.Forms.CheckBox()
        Me.DescricaoTxt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NomeMtrTxt = New System.Windows.Forms.TextBox()
        Me.VencimentoPkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoLbl = New System.Windows.Forms.Label()
        Me.AlterarLancamentosChk = New System.Windows.Forms.CheckBox()
        Me.HistoricoTxt = New System.Windows.Forms.TextBox()
        Me.PrefixoTxt = New System.Windows.Forms.TextBox()
        Me.ValorTxt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NomeHtrTxt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.ContasCbx = New System.Windows.Forms.ComboBox()
        Me.ConsultarDebitosBtn = New System.Windows.Forms.Button()
        Me.GerarDebitosBtn = New System.Windows.Forms.Button()
        Me.ExcluirLancamentosBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.GravarLancamentosBtn = New System.Windows.Forms.Button()
        Me.DvwDbt = New System.Windows.Forms.DataGridView()
        Me.DvwResumoDbt = New System.Windows.Forms.DataGridView()
        Me.DvwCdb = New System.Windows.Forms.DataGridView()
        Me.DvwResumoCdb = New System.Windows.Forms.DataGridView()
        Me.DvwMtr = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.ObsBoletoTxt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.DvwDbt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoDbt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwCdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoCdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwMtr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ParcelasTxt
        '
        Me.ParcelasTxt.Location = New System.Drawing.Point(337, 64)
        Me.ParcelasTxt.MaxLength = 2
        Me.ParcelasTxt.Name = "ParcelasTxt"
        Me.ParcelasTxt.Size = New System.Drawing.Size(21, 20)
        Me.ParcelasTxt.TabIndex = 13
        '
        'ParcelaTxt
        '
        Me.ParcelaTxt.Location = New System.Drawing.Point(302, 64)
        Me.ParcelaTxt.MaxLength = 2
        Me.ParcelaTxt.Name = "ParcelaTxt"
        Me.ParcelaTxt.Size = New System.Drawing.Size(21, 20)
        Me.ParcelaTxt.TabIndex = 11
        '
        'DiasTxt
        '
        Me.DiasTxt.Location = New System.Drawing.Point(224, 64)
        Me.DiasTxt.MaxLength = 2
        Me.DiasTxt.Name = "DiasTxt"
        Me.DiasTxt.Size = New System.Drawing.Size(21, 20)
        Me.DiasTxt.TabIndex = 9
        '
        'IncluirMesmoVencimentoChk
        '
        Me.IncluirMesmoVencimentoChk.AutoSize = True
        Me.IncluirMesmoVencimentoChk.Location = New System.Drawing.Point(709, 92)
        Me.IncluirMesmoVencimentoChk.Name = "IncluirMesmoVencimentoChk"
        Me.IncluirMesmoVencimentoChk.Size = New System.Drawing.Size(163, 17)
        Me.IncluirMesmoVencimentoChk.TabIndex = 20
        Me.IncluirMesmoVencimentoChk.Text = "Incluir no mesmo vencimento"
        Me.IncluirMesmoVencimentoChk.UseVisualStyleBackColor = True
        '
        'AlterarDadosChk
        '
        Me.AlterarDadosChk.AutoSize = True
        Me.AlterarDadosChk.Location = New System.Drawing.Point(442, 92)
        Me.AlterarDadosChk.Name = "AlterarDadosChk"
        Me.AlterarDadosChk.Size = New System.Drawing.Size(193, 17)
        Me.AlterarDadosChk.TabIndex = 19
        Me.AlterarDadosChk.Text = "alterar dias, parcela e complemento"
        Me.AlterarDadosChk.UseVisualStyleBackColor = True
        '
        'DescricaoTxt
        '
        Me.DescricaoTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescricaoTxt.Location = New System.Drawing.Point(442, 64)
        Me.DescricaoTxt.MaxLength = 60
        Me.DescricaoTxt.Name = "DescricaoTxt"
        Me.DescricaoTxt.Size = New System.Drawing.Size(430, 20)
        Me.DescricaoTxt.TabIndex = 15
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(380, 67)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "descrição:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(189, 66)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "dias:"
        '
        'NomeMtrTxt
        '
        Me.NomeMtrTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NomeMtrTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NomeMtrTxt.Location = New System.Drawing.Point(190, 12)
        Me.NomeMtrTxt.Name = "NomeMtrTxt"
        Me.NomeMtrTxt.Size = New System.Drawing.Size(682, 20)
        Me.NomeMtrTxt.TabIndex = 2
        '
        'VencimentoPkr
        '
        Me.VencimentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoPkr.Location = New System.Drawing.Point(83, 89)
        Me.VencimentoPkr.Name = "VencimentoPkr"
        Me.VencimentoPkr.Size = New System.Drawing.Size(100, 20)
        Me.VencimentoPkr.TabIndex = 17
        '
        'VencimentoLbl
        '
        Me.VencimentoLbl.AutoSize = True
        Me.VencimentoLbl.Location = New System.Drawing.Point(12, 93)
        Me.VencimentoLbl.Name = "VencimentoLbl"
        Me.VencimentoLbl.Size = New System.Drawing.Size(65, 13)
        Me.VencimentoLbl.TabIndex = 16
        Me.VencimentoLbl.Text = "&vencimento:"
        '
        'AlterarLancamentosChk
        '
        Me.AlterarLancamentosChk.AutoSize = True
        Me.AlterarLancamentosChk.Location = New System.Drawing.Point(224, 92)
        Me.AlterarLancamentosChk.Name = "AlterarLancamentosChk"
        Me.AlterarLancamentosChk.Size = New System.Drawing.Size(168, 17)
        Me.AlterarLancamentosChk.TabIndex = 18
        Me.AlterarLancamentosChk.Text = "alterar lançamentos existentes"
        Me.AlterarLancamentosChk.UseVisualStyleBackColor = True
        '
        'HistoricoTxt
        '
        Me.HistoricoTxt.Location = New System.Drawing.Point(83, 37)
        Me.HistoricoTxt.MaxLength = 4
        Me.HistoricoTxt.Name = "HistoricoTxt"
        Me.HistoricoTxt.Size = New System.Drawing.Size(101, 20)
        Me.HistoricoTxt.TabIndex = 4
        '
        'PrefixoTxt
        '
        Me.PrefixoTxt.Location = New System.Drawing.Point(84, 12)
        Me.PrefixoTxt.Name = "PrefixoTxt"
        Me.PrefixoTxt.Size = New System.Drawing.Size(100, 20)
        Me.PrefixoTxt.TabIndex = 1
        '
        'ValorTxt
        '
        Me.ValorTxt.Location = New System.Drawing.Point(83, 63)
        Me.ValorTxt.MaxLength = 10
        Me.ValorTxt.Name = "ValorTxt"
        Me.ValorTxt.Size = New System.Drawing.Size(100, 20)
        Me.ValorTxt.TabIndex = 7
        Me.ValorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(324, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "/"
        '
        'NomeHtrTxt
        '
        Me.NomeHtrTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NomeHtrTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NomeHtrTxt.Location = New System.Drawing.Point(190, 38)
        Me.NomeHtrTxt.Name = "NomeHtrTxt"
        Me.NomeHtrTxt.Size = New System.Drawing.Size(682, 20)
        Me.NomeHtrTxt.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(251, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "parcela:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "valor:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "&histórico:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&prefixo(s):"
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.BackColor = System.Drawing.SystemColors.Control
        Me.PesquisarBtn.CausesValidation = False
        Me.PesquisarBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PesquisarBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PesquisarBtn.Location = New System.Drawing.Point(104, 511)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PesquisarBtn.Size = New System.Drawing.Size(123, 25)
        Me.PesquisarBtn.TabIndex = 28
        Me.PesquisarBtn.TabStop = False
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(193, 487)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Total:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(447, 487)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Conta:"
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.BackColor = System.Drawing.SystemColors.Window
        Me.TotalTxt.Enabled = False
        Me.TotalTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotalTxt.Location = New System.Drawing.Point(233, 484)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.ReadOnly = True
        Me.TotalTxt.Size = New System.Drawing.Size(123, 20)
        Me.TotalTxt.TabIndex = 25
        Me.TotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ContasCbx
        '
        Me.ContasCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContasCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContasCbx.FormattingEnabled = True
        Me.ContasCbx.Location = New System.Drawing.Point(491, 484)
        Me.ContasCbx.Name = "ContasCbx"
        Me.ContasCbx.Size = New System.Drawing.Size(381, 21)
        Me.ContasCbx.TabIndex = 27
        '
        'ConsultarDebitosBtn
        '
        Me.ConsultarDebitosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConsultarDebitosBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ConsultarDebitosBtn.CausesValidation = False
        Me.ConsultarDebitosBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ConsultarDebitosBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConsultarDebitosBtn.Location = New System.Drawing.Point(620, 511)
        Me.ConsultarDebitosBtn.Name = "ConsultarDebitosBtn"
        Me.ConsultarDebitosBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ConsultarDebitosBtn.Size = New System.Drawing.Size(123, 25)
        Me.ConsultarDebitosBtn.TabIndex = 32
        Me.ConsultarDebitosBtn.TabStop = False
        Me.ConsultarDebitosBtn.Tag = "d"
        Me.ConsultarDebitosBtn.Text = "&5-Consultar débitos"
        Me.ConsultarDebitosBtn.UseVisualStyleBackColor = False
        '
        'GerarDebitosBtn
        '
        Me.GerarDebitosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarDebitosBtn.BackColor = System.Drawing.SystemColors.Control
        Me.GerarDebitosBtn.CausesValidation = False
        Me.GerarDebitosBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.GerarDebitosBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GerarDebitosBtn.Location = New System.Drawing.Point(491, 511)
        Me.GerarDebitosBtn.Name = "GerarDebitosBtn"
        Me.GerarDebitosBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GerarDebitosBtn.Size = New System.Drawing.Size(123, 25)
        Me.GerarDebitosBtn.TabIndex = 31
        Me.GerarDebitosBtn.TabStop = False
        Me.GerarDebitosBtn.Tag = "d"
        Me.GerarDebitosBtn.Text = "&4-Gerar débitos"
        Me.GerarDebitosBtn.UseVisualStyleBackColor = False
        '
        'ExcluirLancamentosBtn
        '
        Me.ExcluirLancamentosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcluirLancamentosBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ExcluirLancamentosBtn.CausesValidation = False
        Me.ExcluirLancamentosBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExcluirLancamentosBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExcluirLancamentosBtn.Location = New System.Drawing.Point(362, 511)
        Me.ExcluirLancamentosBtn.Name = "ExcluirLancamentosBtn"
        Me.ExcluirLancamentosBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExcluirLancamentosBtn.Size = New System.Drawing.Size(123, 25)
        Me.ExcluirLancamentosBtn.TabIndex = 30
        Me.ExcluirLancamentosBtn.TabStop = False
        Me.ExcluirLancamentosBtn.Tag = "d"
        Me.ExcluirLancamentosBtn.Text = "&3-Excluir lançamentos"
        Me.ExcluirLancamentosBtn.UseVisualStyleBackColor = False
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.BackColor = System.Drawing.SystemColors.Control
        Me.SairBtn.CausesValidation = False
        Me.SairBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.SairBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SairBtn.Location = New System.Drawing.Point(749, 511)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SairBtn.Size = New System.Drawing.Size(123, 25)
        Me.SairBtn.TabIndex = 33
        Me.SairBtn.TabStop = False
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = False
        '
        'GravarLancamentosBtn
        '
        Me.GravarLancamentosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarLancamentosBtn.BackColor = System.Drawing.SystemColors.Control
        Me.GravarLancamentosBtn.CausesValidation = False
        Me.GravarLancamentosBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.GravarLancamentosBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GravarLancamentosBtn.Location = New System.Drawing.Point(233, 511)
        Me.GravarLancamentosBtn.Name = "GravarLancamentosBtn"
        Me.GravarLancamentosBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GravarLancamentosBtn.Size = New System.Drawing.Size(123, 25)
        Me.GravarLancamentosBtn.TabIndex = 29
        Me.GravarLancamentosBtn.TabStop = False
        Me.GravarLancamentosBtn.Tag = "d"
        Me.GravarLancamentosBtn.Text = "&2-Gravar lançamentos"
        Me.GravarLancamentosBtn.UseVisualStyleBackColor = False
        '
        'DvwDbt
        '
        Me.DvwDbt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwDbt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDbt.Location = New System.Drawing.Point(571, 397)
        Me.DvwDbt.Name = "DvwDbt"
        Me.DvwDbt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DvwDbt.Size = New System.Drawing.Size(123, 25)
        Me.DvwDbt.TabIndex = 38
        '
        'DvwResumoDbt
        '
        Me.DvwResumoDbt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoDbt.Location = New System.Drawing.Point(442, 397)
        Me.DvwResumoDbt.Name = "DvwResumoDbt"
        Me.DvwResumoDbt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DvwResumoDbt.Size = New System.Drawing.Size(123, 25)
        Me.DvwResumoDbt.TabIndex = 37
        '
        'DvwCdb
        '
        Me.DvwCdb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwCdb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCdb.Location = New System.Drawing.Point(12, 276)
        Me.DvwCdb.Name = "DvwCdb"
        Me.DvwCdb.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DvwCdb.Size = New System.Drawing.Size(424, 146)
        Me.DvwCdb.TabIndex = 36
        '
        'DvwResumoCdb
        '
        Me.DvwResumoCdb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoCdb.Location = New System.Drawing.Point(12, 115)
        Me.DvwResumoCdb.Name = "DvwResumoCdb"
        Me.DvwResumoCdb.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DvwResumoCdb.Size = New System.Drawing.Size(424, 155)
        Me.DvwResumoCdb.TabIndex = 34
        '
        'DvwMtr
        '
        Me.DvwMtr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwMtr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMtr.Location = New System.Drawing.Point(442, 115)
        Me.DvwMtr.Name = "DvwMtr"
        Me.DvwMtr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DvwMtr.Size = New System.Drawing.Size(430, 307)
        Me.DvwMtr.TabIndex = 35
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Enabled = False
        Me.StatusTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StatusTxt.Location = New System.Drawing.Point(12, 456)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(860, 22)
        Me.StatusTxt.TabIndex = 23
        Me.StatusTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ObsBoletoTxt
        '
        Me.ObsBoletoTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObsBoletoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObsBoletoTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObsBoletoTxt.Location = New System.Drawing.Point(74, 428)
        Me.ObsBoletoTxt.Name = "ObsBoletoTxt"
        Me.ObsBoletoTxt.Size = New System.Drawing.Size(798, 22)
        Me.ObsBoletoTxt.TabIndex = 22
        Me.ObsBoletoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 433)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "&obs boleto:"
        '
        'FRMCDBI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 548)
        Me.Controls.Add(Me.DvwDbt)
        Me.Controls.Add(Me.DvwResumoDbt)
        Me.Controls.Add(Me.ContasCbx)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DvwCdb)
        Me.Controls.Add(Me.IncluirMesmoVencimentoChk)
        Me.Controls.Add(Me.DvwResumoCdb)
        Me.Controls.Add(Me.ConsultarDebitosBtn)
        Me.Controls.Add(Me.DvwMtr)
        Me.Controls.Add(Me.AlterarDadosChk)
        Me.Controls.Add(Me.GerarDebitosBtn)
        Me.Controls.Add(Me.ParcelasTxt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.VencimentoPkr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ExcluirLancamentosBtn)
        Me.Controls.Add(Me.VencimentoLbl)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.ParcelaTxt)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarLancamentosBtn)
        Me.Controls.Add(Me.AlterarLancamentosChk)
        Me.Controls.Add(Me.ObsBoletoTxt)
        Me.Controls.Add(Me.DiasTxt)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DescricaoTxt)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.PrefixoTxt)
        Me.Controls.Add(Me.NomeMtrTxt)
        Me.Controls.Add(Me.HistoricoTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ValorTxt)
        Me.Controls.Add(Me.NomeHtrTxt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "FRMCDBI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCDBI1 - Gerar boletos bancários"
        CType(Me.DvwDbt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoDbt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwCdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoCdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwMtr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NomeHtrTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents ExcluirLancamentosBtn As System.Windows.Forms.Button
    Public WithEvents SairBtn As System.Windows.Forms.Button
    Public WithEvents GravarLancamentosBtn As System.Windows.Forms.Button
    Friend WithEvents ValorTxt As System.Windows.Forms.TextBox
    Friend WithEvents TotalTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PrefixoTxt As System.Windows.Forms.TextBox
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents HistoricoTxt As System.Windows.Forms.TextBox
    Friend WithEvents AlterarLancamentosChk As System.Windows.Forms.CheckBox
    Friend WithEvents DvwMtr As System.Windows.Forms.DataGridView
    Friend WithEvents VencimentoPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents VencimentoLbl As System.Windows.Forms.Label
    Public WithEvents GerarDebitosBtn As System.Windows.Forms.Button
    Friend WithEvents NomeMtrTxt As System.Windows.Forms.TextBox
    Public WithEvents ConsultarDebitosBtn As System.Windows.Forms.Button
    Friend WithEvents ObsBoletoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents DvwResumoCdb As System.Windows.Forms.DataGridView
    Friend WithEvents DvwCdb As System.Windows.Forms.DataGridView
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DescricaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents AlterarDadosChk As System.Windows.Forms.CheckBox
    Friend WithEvents IncluirMesmoVencimentoChk As System.Windows.Forms.CheckBox
    Friend WithEvents ContasCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DvwDbt As System.Windows.Forms.DataGridView
    Friend WithEvents DvwResumoDbt As System.Windows.Forms.DataGridView
    Friend WithEvents DiasTxt As System.Windows.Forms.TextBox
    Friend WithEvents ParcelasTxt As System.Windows.Forms.TextBox
    Friend WithEvents ParcelaTxt As System.Windows.Forms.TextBox
End Class
