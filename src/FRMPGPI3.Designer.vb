<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPGPI3
    Inherits System.Windows.Forms.Form

    'Form overrides the Dispose method to clean up the component list.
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
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RepassePkr = New System.Windows.Forms.DateTimePicker()
        Me.DvwRepasse = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.NaoFaturadasLbl = New System.Windows.Forms.TextBox()
        Me.DvwNaoFaturadas = New System.Windows.Forms.DataGridView()
        Me.CorridasConsideradasLbl = New System.Windows.Forms.TextBox()
        Me.PandemiaChk = New System.Windows.Forms.CheckBox()
        Me.DvwMotoristas = New System.Windows.Forms.DataGridView()
        Me.SomenteAtivosChk = New System.Windows.Forms.CheckBox()
        Me.IdFolhaLbl = New System.Windows.Forms.Label()
        Me.IdFolhaTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.ExportarMotoristasBtn = New System.Windows.Forms.Button()
        Me.ExportarLancamentosBtn = New System.Windows.Forms.Button()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        Me.CodigoEmpresaTxt = New System.Windows.Forms.TextBox()
        CType(Me.DvwRepasse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwNaoFaturadas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(762, 576)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 19
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(843, 576)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.GravarBtn.TabIndex = 20
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(924, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(68, 23)
        Me.SairBtn.TabIndex = 21
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(617, 581)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Mês/ano:"
        '
        'RepassePkr
        '
        Me.RepassePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RepassePkr.CustomFormat = "MM/yyyy"
        Me.RepassePkr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.RepassePkr.Location = New System.Drawing.Point(676, 579)
        Me.RepassePkr.Name = "RepassePkr"
        Me.RepassePkr.Size = New System.Drawing.Size(80, 20)
        Me.RepassePkr.TabIndex = 18
        '
        'DvwRepasse
        '
        Me.DvwRepasse.AllowUserToOrderColumns = True
        Me.DvwRepasse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRepasse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRepasse.Location = New System.Drawing.Point(12, 67)
        Me.DvwRepasse.Name = "DvwRepasse"
        Me.DvwRepasse.Size = New System.Drawing.Size(658, 506)
        Me.DvwRepasse.TabIndex = 9
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 579)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(373, 20)
        Me.StatusTxt.TabIndex = 14
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(676, 278)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(316, 295)
        Me.DvwCorridas.TabIndex = 12
        '
        'NaoFaturadasLbl
        '
        Me.NaoFaturadasLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NaoFaturadasLbl.BackColor = System.Drawing.Color.Yellow
        Me.NaoFaturadasLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NaoFaturadasLbl.ForeColor = System.Drawing.Color.Blue
        Me.NaoFaturadasLbl.Location = New System.Drawing.Point(676, 40)
        Me.NaoFaturadasLbl.Name = "NaoFaturadasLbl"
        Me.NaoFaturadasLbl.Size = New System.Drawing.Size(316, 20)
        Me.NaoFaturadasLbl.TabIndex = 8
        Me.NaoFaturadasLbl.Text = "Corridas não faturadas"
        Me.NaoFaturadasLbl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DvwNaoFaturadas
        '
        Me.DvwNaoFaturadas.AllowUserToOrderColumns = True
        Me.DvwNaoFaturadas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwNaoFaturadas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwNaoFaturadas.Location = New System.Drawing.Point(676, 67)
        Me.DvwNaoFaturadas.Name = "DvwNaoFaturadas"
        Me.DvwNaoFaturadas.Size = New System.Drawing.Size(316, 179)
        Me.DvwNaoFaturadas.TabIndex = 10
        '
        'CorridasConsideradasLbl
        '
        Me.CorridasConsideradasLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CorridasConsideradasLbl.BackColor = System.Drawing.Color.Yellow
        Me.CorridasConsideradasLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorridasConsideradasLbl.ForeColor = System.Drawing.Color.Blue
        Me.CorridasConsideradasLbl.Location = New System.Drawing.Point(676, 252)
        Me.CorridasConsideradasLbl.Name = "CorridasConsideradasLbl"
        Me.CorridasConsideradasLbl.Size = New System.Drawing.Size(316, 20)
        Me.CorridasConsideradasLbl.TabIndex = 11
        Me.CorridasConsideradasLbl.Text = "Corridas consideradas nos cálculos"
        Me.CorridasConsideradasLbl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PandemiaChk
        '
        Me.PandemiaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PandemiaChk.AutoSize = True
        Me.PandemiaChk.Location = New System.Drawing.Point(494, 580)
        Me.PandemiaChk.Name = "PandemiaChk"
        Me.PandemiaChk.Size = New System.Drawing.Size(117, 17)
        Me.PandemiaChk.TabIndex = 16
        Me.PandemiaChk.Text = "agrupar (pandemia)"
        Me.PandemiaChk.UseVisualStyleBackColor = True
        '
        'DvwMotoristas
        '
        Me.DvwMotoristas.AllowUserToOrderColumns = True
        Me.DvwMotoristas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwMotoristas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMotoristas.Location = New System.Drawing.Point(924, 550)
        Me.DvwMotoristas.Name = "DvwMotoristas"
        Me.DvwMotoristas.Size = New System.Drawing.Size(68, 23)
        Me.DvwMotoristas.TabIndex = 13
        '
        'SomenteAtivosChk
        '
        Me.SomenteAtivosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SomenteAtivosChk.AutoSize = True
        Me.SomenteAtivosChk.Location = New System.Drawing.Point(391, 580)
        Me.SomenteAtivosChk.Name = "SomenteAtivosChk"
        Me.SomenteAtivosChk.Size = New System.Drawing.Size(97, 17)
        Me.SomenteAtivosChk.TabIndex = 15
        Me.SomenteAtivosChk.Text = "somente ativos"
        Me.SomenteAtivosChk.UseVisualStyleBackColor = True
        '
        'IdFolhaLbl
        '
        Me.IdFolhaLbl.AutoSize = True
        Me.IdFolhaLbl.Location = New System.Drawing.Point(12, 43)
        Me.IdFolhaLbl.Name = "IdFolhaLbl"
        Me.IdFolhaLbl.Size = New System.Drawing.Size(89, 13)
        Me.IdFolhaLbl.TabIndex = 3
        Me.IdFolhaLbl.Text = "Último exportado:"
        '
        'IdFolhaTxt
        '
        Me.IdFolhaTxt.Location = New System.Drawing.Point(107, 40)
        Me.IdFolhaTxt.MaxLength = 7
        Me.IdFolhaTxt.Name = "IdFolhaTxt"
        Me.IdFolhaTxt.Size = New System.Drawing.Size(50, 20)
        Me.IdFolhaTxt.TabIndex = 4
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(163, 40)
        Me.NomeTxt.MaxLength = 7
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(255, 20)
        Me.NomeTxt.TabIndex = 5
        '
        'ExportarMotoristasBtn
        '
        Me.ExportarMotoristasBtn.Location = New System.Drawing.Point(424, 38)
        Me.ExportarMotoristasBtn.Name = "ExportarMotoristasBtn"
        Me.ExportarMotoristasBtn.Size = New System.Drawing.Size(120, 23)
        Me.ExportarMotoristasBtn.TabIndex = 6
        Me.ExportarMotoristasBtn.Text = "Exportar motoristas"
        Me.ExportarMotoristasBtn.UseVisualStyleBackColor = True
        '
        'ExportarLancamentosBtn
        '
        Me.ExportarLancamentosBtn.Location = New System.Drawing.Point(550, 38)
        Me.ExportarLancamentosBtn.Name = "ExportarLancamentosBtn"
        Me.ExportarLancamentosBtn.Size = New System.Drawing.Size(120, 23)
        Me.ExportarLancamentosBtn.TabIndex = 7
        Me.ExportarLancamentosBtn.Text = "Exportar lançamentos"
        Me.ExportarLancamentosBtn.UseVisualStyleBackColor = True
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(163, 12)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(255, 21)
        Me.EmpresaCbx.TabIndex = 2
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(50, 15)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(51, 13)
        Me.EmpresaLbl.TabIndex = 0
        Me.EmpresaLbl.Text = "Empresa:"
        '
        'CodigoEmpresaTxt
        '
        Me.CodigoEmpresaTxt.Location = New System.Drawing.Point(107, 12)
        Me.CodigoEmpresaTxt.MaxLength = 7
        Me.CodigoEmpresaTxt.Name = "CodigoEmpresaTxt"
        Me.CodigoEmpresaTxt.Size = New System.Drawing.Size(50, 20)
        Me.CodigoEmpresaTxt.TabIndex = 1
        Me.CodigoEmpresaTxt.TabStop = False
        '
        'FRMPGPI3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 611)
        Me.Controls.Add(Me.CodigoEmpresaTxt)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.ExportarLancamentosBtn)
        Me.Controls.Add(Me.ExportarMotoristasBtn)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.IdFolhaTxt)
        Me.Controls.Add(Me.IdFolhaLbl)
        Me.Controls.Add(Me.SomenteAtivosChk)
        Me.Controls.Add(Me.DvwMotoristas)
        Me.Controls.Add(Me.PandemiaChk)
        Me.Controls.Add(Me.CorridasConsideradasLbl)
        Me.Controls.Add(Me.DvwNaoFaturadas)
        Me.Controls.Add(Me.NaoFaturadasLbl)
        Me.Controls.Add(Me.DvwCorridas)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwRepasse)
        Me.Controls.Add(Me.RepassePkr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Name = "FRMPGPI3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMPGPI3 - Geração de repasse"
        CType(Me.DvwRepasse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwNaoFaturadas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents GravarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents RepassePkr As DateTimePicker
    Friend WithEvents DvwRepasse As DataGridView
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents DvwCorridas As DataGridView
    Friend WithEvents NaoFaturadasLbl As TextBox
    Friend WithEvents DvwNaoFaturadas As DataGridView
    Friend WithEvents CorridasConsideradasLbl As TextBox
    Friend WithEvents PandemiaChk As CheckBox
    Friend WithEvents DvwMotoristas As DataGridView
    Friend WithEvents SomenteAtivosChk As CheckBox
    Friend WithEvents IdFolhaLbl As Label
    Friend WithEvents IdFolhaTxt As TextBox
    Friend WithEvents NomeTxt As TextBox
    Friend WithEvents ExportarMotoristasBtn As Button
    Friend WithEvents ExportarLancamentosBtn As Button
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents EmpresaLbl As Label
    Friend WithEvents CodigoEmpresaTxt As TextBox
End Class
