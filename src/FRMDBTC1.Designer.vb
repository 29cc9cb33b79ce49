<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTC1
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ImprimirBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.PeriodoLbl = New System.Windows.Forms.Label()
        Me.VencimentoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrefixosTxt = New System.Windows.Forms.TextBox()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 9
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'ImprimirBtn
        '
        Me.ImprimirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBtn.Location = New System.Drawing.Point(716, 426)
        Me.ImprimirBtn.Name = "ImprimirBtn"
        Me.ImprimirBtn.Size = New System.Drawing.Size(75, 23)
        Me.ImprimirBtn.TabIndex = 8
        Me.ImprimirBtn.Text = "&2-Imprimir"
        Me.ImprimirBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(635, 426)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 7
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'PeriodoLbl
        '
        Me.PeriodoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoLbl.AutoSize = True
        Me.PeriodoLbl.Location = New System.Drawing.Point(334, 431)
        Me.PeriodoLbl.Name = "PeriodoLbl"
        Me.PeriodoLbl.Size = New System.Drawing.Size(66, 13)
        Me.PeriodoLbl.TabIndex = 3
        Me.PeriodoLbl.Text = "Vencimento:"
        '
        'VencimentoAtePkr
        '
        Me.VencimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoAtePkr.Location = New System.Drawing.Point(530, 429)
        Me.VencimentoAtePkr.Name = "VencimentoAtePkr"
        Me.VencimentoAtePkr.Size = New System.Drawing.Size(99, 20)
        Me.VencimentoAtePkr.TabIndex = 6
        '
        'VencimentoDePkr
        '
        Me.VencimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoDePkr.Location = New System.Drawing.Point(406, 429)
        Me.VencimentoDePkr.Name = "VencimentoDePkr"
        Me.VencimentoDePkr.Size = New System.Drawing.Size(99, 20)
        Me.VencimentoDePkr.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(511, 431)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "a"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(253, 428)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(75, 21)
        Me.EmpresaCbx.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 431)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Prefixo:"
        '
        'PrefixosTxt
        '
        Me.PrefixosTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixosTxt.Location = New System.Drawing.Point(65, 428)
        Me.PrefixosTxt.Name = "PrefixosTxt"
        Me.PrefixosTxt.Size = New System.Drawing.Size(182, 20)
        Me.PrefixosTxt.TabIndex = 1
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(15, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(232, 384)
        Me.DvwResumo.TabIndex = 10
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(253, 12)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(619, 410)
        Me.DvwBoletos.TabIndex = 11
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalTxt.Location = New System.Drawing.Point(15, 402)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(232, 20)
        Me.TotalTxt.TabIndex = 12
        Me.TotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TotalTxt.Visible = False
        '
        'FRMDBTC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.DvwBoletos)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.PrefixosTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ImprimirBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.PeriodoLbl)
        Me.Controls.Add(Me.VencimentoAtePkr)
        Me.Controls.Add(Me.VencimentoDePkr)
        Me.Controls.Add(Me.Label4)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "FRMDBTC1"
        Me.Text = "FRMDBTC1 - Imprimir boletos bancários"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents ImprimirBtn As System.Windows.Forms.Button
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents PeriodoLbl As System.Windows.Forms.Label
    Friend WithEvents VencimentoAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents VencimentoDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrefixosTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents DvwBoletos As System.Windows.Forms.DataGridView
    Friend WithEvents TotalTxt As System.Windows.Forms.TextBox
End Class
