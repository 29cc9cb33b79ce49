<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTE1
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
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.VencimentoDeLbl = New System.Windows.Forms.Label()
        Me.VencimentoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoAteLbl = New System.Windows.Forms.Label()
        Me.EnviarBtn = New System.Windows.Forms.Button()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 9
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(635, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 7
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'VencimentoDeLbl
        '
        Me.VencimentoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDeLbl.AutoSize = True
        Me.VencimentoDeLbl.Location = New System.Drawing.Point(334, 531)
        Me.VencimentoDeLbl.Name = "VencimentoDeLbl"
        Me.VencimentoDeLbl.Size = New System.Drawing.Size(66, 13)
        Me.VencimentoDeLbl.TabIndex = 3
        Me.VencimentoDeLbl.Text = "Vencimento:"
        '
        'VencimentoAtePkr
        '
        Me.VencimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoAtePkr.Location = New System.Drawing.Point(530, 529)
        Me.VencimentoAtePkr.Name = "VencimentoAtePkr"
        Me.VencimentoAtePkr.Size = New System.Drawing.Size(99, 20)
        Me.VencimentoAtePkr.TabIndex = 6
        '
        'VencimentoDePkr
        '
        Me.VencimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoDePkr.Location = New System.Drawing.Point(406, 529)
        Me.VencimentoDePkr.Name = "VencimentoDePkr"
        Me.VencimentoDePkr.Size = New System.Drawing.Size(99, 20)
        Me.VencimentoDePkr.TabIndex = 4
        '
        'VencimentoAteLbl
        '
        Me.VencimentoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAteLbl.AutoSize = True
        Me.VencimentoAteLbl.Location = New System.Drawing.Point(511, 531)
        Me.VencimentoAteLbl.Name = "VencimentoAteLbl"
        Me.VencimentoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.VencimentoAteLbl.TabIndex = 5
        Me.VencimentoAteLbl.Text = "a"
        '
        'EnviarBtn
        '
        Me.EnviarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnviarBtn.Location = New System.Drawing.Point(716, 526)
        Me.EnviarBtn.Name = "EnviarBtn"
        Me.EnviarBtn.Size = New System.Drawing.Size(75, 23)
        Me.EnviarBtn.TabIndex = 8
        Me.EnviarBtn.Text = "&2-Enviar"
        Me.EnviarBtn.UseVisualStyleBackColor = True
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(334, 12)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(535, 366)
        Me.DvwBoletos.TabIndex = 1
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(316, 508)
        Me.DvwResumo.TabIndex = 0
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(334, 384)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(535, 136)
        Me.DvwLancamentos.TabIndex = 2
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 529)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(316, 20)
        Me.StatusTxt.TabIndex = 10
        '
        'FRMDBTE1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.DvwBoletos)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.EnviarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.VencimentoDeLbl)
        Me.Controls.Add(Me.VencimentoAtePkr)
        Me.Controls.Add(Me.VencimentoDePkr)
        Me.Controls.Add(Me.VencimentoAteLbl)
        Me.Name = "FRMDBTE1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDBTE1 - envio de boletos por e-mail"
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents VencimentoDeLbl As Label
    Friend WithEvents VencimentoAtePkr As DateTimePicker
    Friend WithEvents VencimentoDePkr As DateTimePicker
    Friend WithEvents VencimentoAteLbl As Label
    Friend WithEvents EnviarBtn As Button
    Friend WithEvents DvwBoletos As DataGridView
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwLancamentos As DataGridView
    Friend WithEvents StatusTxt As TextBox
End Class
