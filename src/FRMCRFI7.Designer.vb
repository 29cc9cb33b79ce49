<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFI7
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
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.VerificarBtn = New System.Windows.Forms.Button()
        Me.ArquivoOfd = New System.Windows.Forms.OpenFileDialog()
        Me.TotaisLbl = New System.Windows.Forms.Label()
        Me.TotaisTxt = New System.Windows.Forms.TextBox()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.ErrosTxt = New System.Windows.Forms.TextBox()
        Me.DvwTotais = New System.Windows.Forms.DataGridView()
        Me.VrDepositadoAMenorTxt = New System.Windows.Forms.TextBox()
        Me.VrDepositadoAMaiorTxt = New System.Windows.Forms.TextBox()
        Me.VrDepositadoAMenorLbl = New System.Windows.Forms.Label()
        Me.VrDepositadoAMaiorLbl = New System.Windows.Forms.Label()
        Me.ProcessarBtn = New System.Windows.Forms.Button()
        Me.DiferencasBtn = New System.Windows.Forms.Button()
        Me.ExtratosBtn = New System.Windows.Forms.Button()
        Me.PendentesAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PendentesAteLbl = New System.Windows.Forms.Label()
        Me.PendentesDeLbl = New System.Windows.Forms.Label()
        Me.PendentesDePkr = New System.Windows.Forms.DateTimePicker()
        Me.PendentesBtn = New System.Windows.Forms.Button()
        Me.DvwPendentes = New System.Windows.Forms.DataGridView()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwTotais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPendentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(703, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 15
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 578)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(351, 20)
        Me.StatusTxt.TabIndex = 10
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(12, 236)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(766, 276)
        Me.DvwCorridas.TabIndex = 5
        '
        'VerificarBtn
        '
        Me.VerificarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VerificarBtn.Location = New System.Drawing.Point(452, 576)
        Me.VerificarBtn.Name = "VerificarBtn"
        Me.VerificarBtn.Size = New System.Drawing.Size(75, 23)
        Me.VerificarBtn.TabIndex = 12
        Me.VerificarBtn.Text = "&2-Verificar"
        Me.VerificarBtn.UseVisualStyleBackColor = True
        '
        'ArquivoOfd
        '
        Me.ArquivoOfd.FileName = "OpenFileDialog1"
        '
        'TotaisLbl
        '
        Me.TotaisLbl.AutoSize = True
        Me.TotaisLbl.BackColor = System.Drawing.Color.Yellow
        Me.TotaisLbl.Location = New System.Drawing.Point(12, 12)
        Me.TotaisLbl.Name = "TotaisLbl"
        Me.TotaisLbl.Size = New System.Drawing.Size(268, 13)
        Me.TotaisLbl.TabIndex = 0
        Me.TotaisLbl.Text = "Relatórios / Reembolsos Realizados (copie e cole aqui)"
        '
        'TotaisTxt
        '
        Me.TotaisTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotaisTxt.BackColor = System.Drawing.SystemColors.Window
        Me.TotaisTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotaisTxt.Location = New System.Drawing.Point(12, 28)
        Me.TotaisTxt.MaxLength = 1048576
        Me.TotaisTxt.Multiline = True
        Me.TotaisTxt.Name = "TotaisTxt"
        Me.TotaisTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TotaisTxt.Size = New System.Drawing.Size(766, 202)
        Me.TotaisTxt.TabIndex = 1
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 28)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(335, 202)
        Me.DvwResumo.TabIndex = 2
        '
        'ErrosTxt
        '
        Me.ErrosTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrosTxt.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrosTxt.Location = New System.Drawing.Point(12, 236)
        Me.ErrosTxt.Multiline = True
        Me.ErrosTxt.Name = "ErrosTxt"
        Me.ErrosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ErrosTxt.Size = New System.Drawing.Size(766, 276)
        Me.ErrosTxt.TabIndex = 4
        '
        'DvwTotais
        '
        Me.DvwTotais.AllowUserToOrderColumns = True
        Me.DvwTotais.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwTotais.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwTotais.Location = New System.Drawing.Point(353, 28)
        Me.DvwTotais.Name = "DvwTotais"
        Me.DvwTotais.Size = New System.Drawing.Size(425, 202)
        Me.DvwTotais.TabIndex = 3
        '
        'VrDepositadoAMenorTxt
        '
        Me.VrDepositadoAMenorTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDepositadoAMenorTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrDepositadoAMenorTxt.Location = New System.Drawing.Point(698, 518)
        Me.VrDepositadoAMenorTxt.Name = "VrDepositadoAMenorTxt"
        Me.VrDepositadoAMenorTxt.Size = New System.Drawing.Size(80, 23)
        Me.VrDepositadoAMenorTxt.TabIndex = 7
        Me.VrDepositadoAMenorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrDepositadoAMaiorTxt
        '
        Me.VrDepositadoAMaiorTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDepositadoAMaiorTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrDepositadoAMaiorTxt.Location = New System.Drawing.Point(698, 547)
        Me.VrDepositadoAMaiorTxt.Name = "VrDepositadoAMaiorTxt"
        Me.VrDepositadoAMaiorTxt.Size = New System.Drawing.Size(80, 23)
        Me.VrDepositadoAMaiorTxt.TabIndex = 9
        Me.VrDepositadoAMaiorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrDepositadoAMenorLbl
        '
        Me.VrDepositadoAMenorLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDepositadoAMenorLbl.AutoSize = True
        Me.VrDepositadoAMenorLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrDepositadoAMenorLbl.ForeColor = System.Drawing.Color.Blue
        Me.VrDepositadoAMenorLbl.Location = New System.Drawing.Point(514, 521)
        Me.VrDepositadoAMenorLbl.Name = "VrDepositadoAMenorLbl"
        Me.VrDepositadoAMenorLbl.Size = New System.Drawing.Size(178, 17)
        Me.VrDepositadoAMenorLbl.TabIndex = 6
        Me.VrDepositadoAMenorLbl.Text = "Vr.depositado a menor:"
        '
        'VrDepositadoAMaiorLbl
        '
        Me.VrDepositadoAMaiorLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDepositadoAMaiorLbl.AutoSize = True
        Me.VrDepositadoAMaiorLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrDepositadoAMaiorLbl.ForeColor = System.Drawing.Color.Blue
        Me.VrDepositadoAMaiorLbl.Location = New System.Drawing.Point(519, 550)
        Me.VrDepositadoAMaiorLbl.Name = "VrDepositadoAMaiorLbl"
        Me.VrDepositadoAMaiorLbl.Size = New System.Drawing.Size(173, 17)
        Me.VrDepositadoAMaiorLbl.TabIndex = 8
        Me.VrDepositadoAMaiorLbl.Text = "Vr.depositado a maior:"
        '
        'ProcessarBtn
        '
        Me.ProcessarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcessarBtn.Location = New System.Drawing.Point(533, 576)
        Me.ProcessarBtn.Name = "ProcessarBtn"
        Me.ProcessarBtn.Size = New System.Drawing.Size(75, 23)
        Me.ProcessarBtn.TabIndex = 13
        Me.ProcessarBtn.Text = "&3-Processar"
        Me.ProcessarBtn.UseVisualStyleBackColor = True
        '
        'DiferencasBtn
        '
        Me.DiferencasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiferencasBtn.Location = New System.Drawing.Point(614, 576)
        Me.DiferencasBtn.Name = "DiferencasBtn"
        Me.DiferencasBtn.Size = New System.Drawing.Size(83, 23)
        Me.DiferencasBtn.TabIndex = 14
        Me.DiferencasBtn.Text = "&4-Diferenças"
        Me.DiferencasBtn.UseVisualStyleBackColor = True
        '
        'ExtratosBtn
        '
        Me.ExtratosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExtratosBtn.Location = New System.Drawing.Point(369, 576)
        Me.ExtratosBtn.Name = "ExtratosBtn"
        Me.ExtratosBtn.Size = New System.Drawing.Size(77, 23)
        Me.ExtratosBtn.TabIndex = 11
        Me.ExtratosBtn.Text = "&1-Extratos"
        Me.ExtratosBtn.UseVisualStyleBackColor = True
        '
        'PendentesAtePkr
        '
        Me.PendentesAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendentesAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PendentesAtePkr.Location = New System.Drawing.Point(196, 552)
        Me.PendentesAtePkr.Name = "PendentesAtePkr"
        Me.PendentesAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.PendentesAtePkr.TabIndex = 125
        '
        'PendentesAteLbl
        '
        Me.PendentesAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendentesAteLbl.AutoSize = True
        Me.PendentesAteLbl.Location = New System.Drawing.Point(177, 554)
        Me.PendentesAteLbl.Name = "PendentesAteLbl"
        Me.PendentesAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.PendentesAteLbl.TabIndex = 124
        Me.PendentesAteLbl.Text = "a"
        '
        'PendentesDeLbl
        '
        Me.PendentesDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendentesDeLbl.AutoSize = True
        Me.PendentesDeLbl.Location = New System.Drawing.Point(12, 554)
        Me.PendentesDeLbl.Name = "PendentesDeLbl"
        Me.PendentesDeLbl.Size = New System.Drawing.Size(58, 13)
        Me.PendentesDeLbl.TabIndex = 123
        Me.PendentesDeLbl.Text = "Pendentes"
        '
        'PendentesDePkr
        '
        Me.PendentesDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendentesDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PendentesDePkr.Location = New System.Drawing.Point(76, 552)
        Me.PendentesDePkr.Name = "PendentesDePkr"
        Me.PendentesDePkr.Size = New System.Drawing.Size(95, 20)
        Me.PendentesDePkr.TabIndex = 122
        '
        'PendentesBtn
        '
        Me.PendentesBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendentesBtn.Location = New System.Drawing.Point(297, 549)
        Me.PendentesBtn.Name = "PendentesBtn"
        Me.PendentesBtn.Size = New System.Drawing.Size(66, 23)
        Me.PendentesBtn.TabIndex = 126
        Me.PendentesBtn.Text = "Pendentes"
        Me.PendentesBtn.UseVisualStyleBackColor = True
        '
        'DvwPendentes
        '
        Me.DvwPendentes.AllowUserToOrderColumns = True
        Me.DvwPendentes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPendentes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPendentes.Location = New System.Drawing.Point(12, 28)
        Me.DvwPendentes.Name = "DvwPendentes"
        Me.DvwPendentes.Size = New System.Drawing.Size(766, 484)
        Me.DvwPendentes.TabIndex = 127
        '
        'FRMCRFI7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 611)
        Me.Controls.Add(Me.PendentesBtn)
        Me.Controls.Add(Me.PendentesAtePkr)
        Me.Controls.Add(Me.PendentesAteLbl)
        Me.Controls.Add(Me.PendentesDeLbl)
        Me.Controls.Add(Me.PendentesDePkr)
        Me.Controls.Add(Me.ExtratosBtn)
        Me.Controls.Add(Me.DiferencasBtn)
        Me.Controls.Add(Me.ProcessarBtn)
        Me.Controls.Add(Me.VrDepositadoAMaiorLbl)
        Me.Controls.Add(Me.VrDepositadoAMenorLbl)
        Me.Controls.Add(Me.VrDepositadoAMaiorTxt)
        Me.Controls.Add(Me.VrDepositadoAMenorTxt)
        Me.Controls.Add(Me.TotaisLbl)
        Me.Controls.Add(Me.VerificarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.TotaisTxt)
        Me.Controls.Add(Me.ErrosTxt)
        Me.Controls.Add(Me.DvwCorridas)
        Me.Controls.Add(Me.DvwTotais)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.DvwPendentes)
        Me.MinimumSize = New System.Drawing.Size(459, 400)
        Me.Name = "FRMCRFI7"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCRFI7 - QRUs Wappa"
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwTotais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPendentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwCorridas As System.Windows.Forms.DataGridView
    Friend WithEvents VerificarBtn As System.Windows.Forms.Button
    Friend WithEvents ArquivoOfd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TotaisLbl As System.Windows.Forms.Label
    Friend WithEvents TotaisTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents ErrosTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwTotais As System.Windows.Forms.DataGridView
    Friend WithEvents VrDepositadoAMenorTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrDepositadoAMaiorTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrDepositadoAMenorLbl As System.Windows.Forms.Label
    Friend WithEvents VrDepositadoAMaiorLbl As System.Windows.Forms.Label
    Friend WithEvents ProcessarBtn As System.Windows.Forms.Button
    Friend WithEvents DiferencasBtn As System.Windows.Forms.Button
    Friend WithEvents ExtratosBtn As System.Windows.Forms.Button
    Friend WithEvents PendentesAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PendentesAteLbl As System.Windows.Forms.Label
    Friend WithEvents PendentesDeLbl As System.Windows.Forms.Label
    Friend WithEvents PendentesDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PendentesBtn As System.Windows.Forms.Button
    Friend WithEvents DvwPendentes As System.Windows.Forms.DataGridView
End Class
