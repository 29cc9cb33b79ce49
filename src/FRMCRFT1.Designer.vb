<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFT1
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
        Me.TransferirBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContratoTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.DvwContratos = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(635, 426)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 10
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'TransferirBtn
        '
        Me.TransferirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TransferirBtn.Location = New System.Drawing.Point(716, 426)
        Me.TransferirBtn.Name = "TransferirBtn"
        Me.TransferirBtn.Size = New System.Drawing.Size(75, 23)
        Me.TransferirBtn.TabIndex = 11
        Me.TransferirBtn.Text = "&2-Transferir"
        Me.TransferirBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 12
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(269, 382)
        Me.DvwResumo.TabIndex = 0
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(287, 12)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(585, 408)
        Me.DvwCorridas.TabIndex = 1
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(66, 429)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(95, 20)
        Me.DePkr.TabIndex = 4
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(186, 429)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(95, 20)
        Me.AtePkr.TabIndex = 6
        '
        'AteLbl
        '
        Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(167, 431)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(13, 13)
        Me.AteLbl.TabIndex = 5
        Me.AteLbl.Text = "a"
        '
        'DeLbl
        '
        Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(12, 431)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DeLbl.TabIndex = 3
        Me.DeLbl.Text = "Período:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(287, 431)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Contrato:"
        '
        'ContratoTxt
        '
        Me.ContratoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ContratoTxt.Location = New System.Drawing.Point(343, 428)
        Me.ContratoTxt.Name = "ContratoTxt"
        Me.ContratoTxt.Size = New System.Drawing.Size(60, 20)
        Me.ContratoTxt.TabIndex = 8
        '
        'NomeTxt
        '
        Me.NomeTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NomeTxt.Location = New System.Drawing.Point(409, 428)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(220, 20)
        Me.NomeTxt.TabIndex = 9
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Location = New System.Drawing.Point(12, 400)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(269, 20)
        Me.TotalTxt.TabIndex = 2
        '
        'DvwContratos
        '
        Me.DvwContratos.AllowUserToOrderColumns = True
        Me.DvwContratos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwContratos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContratos.Location = New System.Drawing.Point(12, 12)
        Me.DvwContratos.Name = "DvwContratos"
        Me.DvwContratos.Size = New System.Drawing.Size(269, 382)
        Me.DvwContratos.TabIndex = 13
        '
        'FRMCRFT1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.DvwContratos)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.ContratoTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.DvwCorridas)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.TransferirBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "FRMCRFT1"
        Me.Text = "FRMCRFT1 - Transferir corridas pagas com boleto eletrônico para o faturamento"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents TransferirBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents DvwCorridas As System.Windows.Forms.DataGridView
    Friend WithEvents DePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AteLbl As System.Windows.Forms.Label
    Friend WithEvents DeLbl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents TotalTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwContratos As System.Windows.Forms.DataGridView
End Class
