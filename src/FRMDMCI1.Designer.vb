<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDMCI1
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
        Me.ContratoLbl = New System.Windows.Forms.Label()
        Me.ContratoTxt = New System.Windows.Forms.TextBox()
        Me.PrestadorLbl = New System.Windows.Forms.Label()
        Me.PrestadorTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ClienteTxt = New System.Windows.Forms.TextBox()
        Me.InicioLbl = New System.Windows.Forms.Label()
        Me.InicioPkr = New System.Windows.Forms.DateTimePicker()
        Me.DescVoucherLbl = New System.Windows.Forms.Label()
        Me.DescVoucherTxt = New System.Windows.Forms.TextBox()
        Me.DescEletronicoLbl = New System.Windows.Forms.Label()
        Me.DescEletronicoTxt = New System.Windows.Forms.TextBox()
        Me.CliVoucherLbl = New System.Windows.Forms.Label()
        Me.CliVoucherTxt = New System.Windows.Forms.TextBox()
        Me.CliEletronicoLbl = New System.Windows.Forms.Label()
        Me.CliEletronicoTxt = New System.Windows.Forms.TextBox()
        Me.TxCorridaMotLbl = New System.Windows.Forms.Label()
        Me.TxCorridaMotTxt = New System.Windows.Forms.TextBox()
        Me.TxCorridaCliLbl = New System.Windows.Forms.Label()
        Me.TxCorridaCliTxt = New System.Windows.Forms.TextBox()
        Me.ContratoFaturarLbl = New System.Windows.Forms.Label()
        Me.ContratoFaturarTxt = New System.Windows.Forms.TextBox()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContratoLbl
        '
        Me.ContratoLbl.AutoSize = True
        Me.ContratoLbl.Location = New System.Drawing.Point(12, 15)
        Me.ContratoLbl.Name = "ContratoLbl"
        Me.ContratoLbl.Size = New System.Drawing.Size(47, 13)
        Me.ContratoLbl.TabIndex = 0
        Me.ContratoLbl.Text = "Contrato"
        '
        'ContratoTxt
        '
        Me.ContratoTxt.Location = New System.Drawing.Point(65, 12)
        Me.ContratoTxt.Name = "ContratoTxt"
        Me.ContratoTxt.Size = New System.Drawing.Size(70, 20)
        Me.ContratoTxt.TabIndex = 1
        '
        'PrestadorLbl
        '
        Me.PrestadorLbl.AutoSize = True
        Me.PrestadorLbl.Location = New System.Drawing.Point(145, 15)
        Me.PrestadorLbl.Name = "PrestadorLbl"
        Me.PrestadorLbl.Size = New System.Drawing.Size(53, 13)
        Me.PrestadorLbl.TabIndex = 2
        Me.PrestadorLbl.Text = "Prestador"
        '
        'PrestadorTxt
        '
        Me.PrestadorTxt.Location = New System.Drawing.Point(204, 12)
        Me.PrestadorTxt.Name = "PrestadorTxt"
        Me.PrestadorTxt.Size = New System.Drawing.Size(70, 20)
        Me.PrestadorTxt.TabIndex = 3
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(290, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 4
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(400, 10)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 5
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(510, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 6
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'ClienteTxt
        '
        Me.ClienteTxt.Location = New System.Drawing.Point(600, 12)
        Me.ClienteTxt.Name = "ClienteTxt"
        Me.ClienteTxt.ReadOnly = True
        Me.ClienteTxt.Size = New System.Drawing.Size(288, 20)
        Me.ClienteTxt.TabIndex = 7
        '
        'InicioLbl
        '
        Me.InicioLbl.AutoSize = True
        Me.InicioLbl.Location = New System.Drawing.Point(12, 48)
        Me.InicioLbl.Name = "InicioLbl"
        Me.InicioLbl.Size = New System.Drawing.Size(34, 13)
        Me.InicioLbl.TabIndex = 8
        Me.InicioLbl.Text = "Início"
        '
        'InicioPkr
        '
        Me.InicioPkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.InicioPkr.Location = New System.Drawing.Point(12, 64)
        Me.InicioPkr.Name = "InicioPkr"
        Me.InicioPkr.Size = New System.Drawing.Size(95, 20)
        Me.InicioPkr.TabIndex = 9
        '
        'DescVoucherLbl
        '
        Me.DescVoucherLbl.AutoSize = True
        Me.DescVoucherLbl.Location = New System.Drawing.Point(117, 48)
        Me.DescVoucherLbl.Name = "DescVoucherLbl"
        Me.DescVoucherLbl.Size = New System.Drawing.Size(95, 13)
        Me.DescVoucherLbl.TabIndex = 10
        Me.DescVoucherLbl.Text = "% desc.mot.voucher"
        '
        'DescVoucherTxt
        '
        Me.DescVoucherTxt.Location = New System.Drawing.Point(117, 64)
        Me.DescVoucherTxt.Name = "DescVoucherTxt"
        Me.DescVoucherTxt.Size = New System.Drawing.Size(95, 20)
        Me.DescVoucherTxt.TabIndex = 11
        '
        'DescEletronicoLbl
        '
        Me.DescEletronicoLbl.AutoSize = True
        Me.DescEletronicoLbl.Location = New System.Drawing.Point(222, 48)
        Me.DescEletronicoLbl.Name = "DescEletronicoLbl"
        Me.DescEletronicoLbl.Size = New System.Drawing.Size(95, 13)
        Me.DescEletronicoLbl.TabIndex = 12
        Me.DescEletronicoLbl.Text = "% desc.mot.eletr."
        '
        'DescEletronicoTxt
        '
        Me.DescEletronicoTxt.Location = New System.Drawing.Point(222, 64)
        Me.DescEletronicoTxt.Name = "DescEletronicoTxt"
        Me.DescEletronicoTxt.Size = New System.Drawing.Size(95, 20)
        Me.DescEletronicoTxt.TabIndex = 13
        '
        'CliVoucherLbl
        '
        Me.CliVoucherLbl.AutoSize = True
        Me.CliVoucherLbl.Location = New System.Drawing.Point(327, 48)
        Me.CliVoucherLbl.Name = "CliVoucherLbl"
        Me.CliVoucherLbl.Size = New System.Drawing.Size(95, 13)
        Me.CliVoucherLbl.TabIndex = 14
        Me.CliVoucherLbl.Text = "% desc.cli.voucher"
        '
        'CliVoucherTxt
        '
        Me.CliVoucherTxt.Location = New System.Drawing.Point(327, 64)
        Me.CliVoucherTxt.Name = "CliVoucherTxt"
        Me.CliVoucherTxt.Size = New System.Drawing.Size(95, 20)
        Me.CliVoucherTxt.TabIndex = 15
        '
        'CliEletronicoLbl
        '
        Me.CliEletronicoLbl.AutoSize = True
        Me.CliEletronicoLbl.Location = New System.Drawing.Point(432, 48)
        Me.CliEletronicoLbl.Name = "CliEletronicoLbl"
        Me.CliEletronicoLbl.Size = New System.Drawing.Size(95, 13)
        Me.CliEletronicoLbl.TabIndex = 16
        Me.CliEletronicoLbl.Text = "% desc.cli.eletr."
        '
        'CliEletronicoTxt
        '
        Me.CliEletronicoTxt.Location = New System.Drawing.Point(432, 64)
        Me.CliEletronicoTxt.Name = "CliEletronicoTxt"
        Me.CliEletronicoTxt.Size = New System.Drawing.Size(95, 20)
        Me.CliEletronicoTxt.TabIndex = 17
        '
        'TxCorridaMotLbl
        '
        Me.TxCorridaMotLbl.AutoSize = True
        Me.TxCorridaMotLbl.Location = New System.Drawing.Point(537, 48)
        Me.TxCorridaMotLbl.Name = "TxCorridaMotLbl"
        Me.TxCorridaMotLbl.Size = New System.Drawing.Size(95, 13)
        Me.TxCorridaMotLbl.TabIndex = 18
        Me.TxCorridaMotLbl.Text = "tx.corrida mot."
        '
        'TxCorridaMotTxt
        '
        Me.TxCorridaMotTxt.Location = New System.Drawing.Point(537, 64)
        Me.TxCorridaMotTxt.Name = "TxCorridaMotTxt"
        Me.TxCorridaMotTxt.Size = New System.Drawing.Size(95, 20)
        Me.TxCorridaMotTxt.TabIndex = 19
        '
        'TxCorridaCliLbl
        '
        Me.TxCorridaCliLbl.AutoSize = True
        Me.TxCorridaCliLbl.Location = New System.Drawing.Point(642, 48)
        Me.TxCorridaCliLbl.Name = "TxCorridaCliLbl"
        Me.TxCorridaCliLbl.Size = New System.Drawing.Size(95, 13)
        Me.TxCorridaCliLbl.TabIndex = 20
        Me.TxCorridaCliLbl.Text = "tx.corrida cli."
        '
        'TxCorridaCliTxt
        '
        Me.TxCorridaCliTxt.Location = New System.Drawing.Point(642, 64)
        Me.TxCorridaCliTxt.Name = "TxCorridaCliTxt"
        Me.TxCorridaCliTxt.Size = New System.Drawing.Size(95, 20)
        Me.TxCorridaCliTxt.TabIndex = 21
        '
        'ContratoFaturarLbl
        '
        Me.ContratoFaturarLbl.AutoSize = True
        Me.ContratoFaturarLbl.Location = New System.Drawing.Point(747, 48)
        Me.ContratoFaturarLbl.Name = "ContratoFaturarLbl"
        Me.ContratoFaturarLbl.Size = New System.Drawing.Size(95, 13)
        Me.ContratoFaturarLbl.TabIndex = 22
        Me.ContratoFaturarLbl.Text = "contrato a faturar"
        '
        'ContratoFaturarTxt
        '
        Me.ContratoFaturarTxt.Location = New System.Drawing.Point(747, 64)
        Me.ContratoFaturarTxt.Name = "ContratoFaturarTxt"
        Me.ContratoFaturarTxt.Size = New System.Drawing.Size(95, 20)
        Me.ContratoFaturarTxt.TabIndex = 23
        '
        'Dvw
        '
        Me.Dvw.AllowUserToAddRows = False
        Me.Dvw.AllowUserToDeleteRows = False
        Me.Dvw.AllowUserToOrderColumns = True
        Me.Dvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dvw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dvw.Location = New System.Drawing.Point(12, 95)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 413)
        Me.Dvw.TabIndex = 24
        '
        'FRMDMCI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.ContratoLbl)
        Me.Controls.Add(Me.ContratoTxt)
        Me.Controls.Add(Me.PrestadorLbl)
        Me.Controls.Add(Me.PrestadorTxt)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ClienteTxt)
        Me.Controls.Add(Me.InicioLbl)
        Me.Controls.Add(Me.InicioPkr)
        Me.Controls.Add(Me.DescVoucherLbl)
        Me.Controls.Add(Me.DescVoucherTxt)
        Me.Controls.Add(Me.DescEletronicoLbl)
        Me.Controls.Add(Me.DescEletronicoTxt)
        Me.Controls.Add(Me.CliVoucherLbl)
        Me.Controls.Add(Me.CliVoucherTxt)
        Me.Controls.Add(Me.CliEletronicoLbl)
        Me.Controls.Add(Me.CliEletronicoTxt)
        Me.Controls.Add(Me.TxCorridaMotLbl)
        Me.Controls.Add(Me.TxCorridaMotTxt)
        Me.Controls.Add(Me.TxCorridaCliLbl)
        Me.Controls.Add(Me.TxCorridaCliTxt)
        Me.Controls.Add(Me.ContratoFaturarLbl)
        Me.Controls.Add(Me.ContratoFaturarTxt)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMDMCI1"
        Me.Text = "FRMDMCI1 - Desconto por contrato"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ContratoLbl As System.Windows.Forms.Label
    Friend WithEvents ContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents PrestadorLbl As System.Windows.Forms.Label
    Friend WithEvents PrestadorTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents ClienteTxt As System.Windows.Forms.TextBox
    Friend WithEvents InicioLbl As System.Windows.Forms.Label
    Friend WithEvents InicioPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DescVoucherLbl As System.Windows.Forms.Label
    Friend WithEvents DescVoucherTxt As System.Windows.Forms.TextBox
    Friend WithEvents DescEletronicoLbl As System.Windows.Forms.Label
    Friend WithEvents DescEletronicoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CliVoucherLbl As System.Windows.Forms.Label
    Friend WithEvents CliVoucherTxt As System.Windows.Forms.TextBox
    Friend WithEvents CliEletronicoLbl As System.Windows.Forms.Label
    Friend WithEvents CliEletronicoTxt As System.Windows.Forms.TextBox
    Friend WithEvents TxCorridaMotLbl As System.Windows.Forms.Label
    Friend WithEvents TxCorridaMotTxt As System.Windows.Forms.TextBox
    Friend WithEvents TxCorridaCliLbl As System.Windows.Forms.Label
    Friend WithEvents TxCorridaCliTxt As System.Windows.Forms.TextBox
    Friend WithEvents ContratoFaturarLbl As System.Windows.Forms.Label
    Friend WithEvents ContratoFaturarTxt As System.Windows.Forms.TextBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
