<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLDPP3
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
    Me.DvwResumo = New System.Windows.Forms.DataGridView()
    Me.DvwDepositos = New System.Windows.Forms.DataGridView()
    Me.PesquisarBtn = New System.Windows.Forms.Button()
    Me.GravarBtn = New System.Windows.Forms.Button()
    Me.SairBtn = New System.Windows.Forms.Button()
    Me.ContaLbl = New System.Windows.Forms.Label()
    Me.ContaCbx = New System.Windows.Forms.ComboBox()
    Me.VencimentoDeLbl = New System.Windows.Forms.Label()
    Me.VencimentoDePkr = New System.Windows.Forms.DateTimePicker()
    Me.VencimentoAteLbl = New System.Windows.Forms.Label()
    Me.VencimentoAtePkr = New System.Windows.Forms.DateTimePicker()
    Me.SituacaoLbl = New System.Windows.Forms.Label()
    Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
    Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
    CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DvwResumo
    '
    Me.DvwResumo.AllowUserToOrderColumns = True
    Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
    Me.DvwResumo.Name = "DvwResumo"
    Me.DvwResumo.Size = New System.Drawing.Size(460, 251)
    Me.DvwResumo.TabIndex = 0
    '
    'DvwDepositos
    '
    Me.DvwDepositos.AllowUserToOrderColumns = True
    Me.DvwDepositos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwDepositos.Location = New System.Drawing.Point(478, 12)
    Me.DvwDepositos.Name = "DvwDepositos"
    Me.DvwDepositos.Size = New System.Drawing.Size(494, 508)
    Me.DvwDepositos.TabIndex = 1
    '
    'PesquisarBtn
    '
    Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PesquisarBtn.Location = New System.Drawing.Point(735, 526)
    Me.PesquisarBtn.Name = "PesquisarBtn"
    Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
    Me.PesquisarBtn.TabIndex = 10
    Me.PesquisarBtn.Text = "&1-Pesquisar"
    Me.PesquisarBtn.UseVisualStyleBackColor = True
    '
    'GravarBtn
    '
    Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GravarBtn.Location = New System.Drawing.Point(816, 526)
    Me.GravarBtn.Name = "GravarBtn"
    Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
    Me.GravarBtn.TabIndex = 11
    Me.GravarBtn.Text = "&2-Gravar"
    Me.GravarBtn.UseVisualStyleBackColor = True
    '
    'SairBtn
    '
    Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SairBtn.Location = New System.Drawing.Point(897, 526)
    Me.SairBtn.Name = "SairBtn"
    Me.SairBtn.Size = New System.Drawing.Size(75, 23)
    Me.SairBtn.TabIndex = 12
    Me.SairBtn.Text = "&Sair"
    Me.SairBtn.UseVisualStyleBackColor = True
    '
    'ContaLbl
    '
    Me.ContaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ContaLbl.AutoSize = True
    Me.ContaLbl.Location = New System.Drawing.Point(86, 531)
    Me.ContaLbl.Name = "ContaLbl"
    Me.ContaLbl.Size = New System.Drawing.Size(38, 13)
    Me.ContaLbl.TabIndex = 2
    Me.ContaLbl.Text = "Conta:"
    '
    'ContaCbx
    '
    Me.ContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ContaCbx.FormattingEnabled = True
    Me.ContaCbx.Location = New System.Drawing.Point(130, 528)
    Me.ContaCbx.Name = "ContaCbx"
    Me.ContaCbx.Size = New System.Drawing.Size(121, 21)
    Me.ContaCbx.TabIndex = 3
    '
    'VencimentoDeLbl
    '
    Me.VencimentoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.VencimentoDeLbl.AutoSize = True
    Me.VencimentoDeLbl.Location = New System.Drawing.Point(257, 531)
    Me.VencimentoDeLbl.Name = "VencimentoDeLbl"
    Me.VencimentoDeLbl.Size = New System.Drawing.Size(66, 13)
    Me.VencimentoDeLbl.TabIndex = 4
    Me.VencimentoDeLbl.Text = "Vencimento:"
    '
    'VencimentoDePkr
    '
    Me.VencimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.VencimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.VencimentoDePkr.Location = New System.Drawing.Point(329, 529)
    Me.VencimentoDePkr.Name = "VencimentoDePkr"
    Me.VencimentoDePkr.Size = New System.Drawing.Size(95, 20)
    Me.VencimentoDePkr.TabIndex = 5
    Me.VencimentoDePkr.Visible = False
    '
    'VencimentoAteLbl
    '
    Me.VencimentoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.VencimentoAteLbl.AutoSize = True
    Me.VencimentoAteLbl.Location = New System.Drawing.Point(430, 531)
    Me.VencimentoAteLbl.Name = "VencimentoAteLbl"
    Me.VencimentoAteLbl.Size = New System.Drawing.Size(13, 13)
    Me.VencimentoAteLbl.TabIndex = 6
    Me.VencimentoAteLbl.Text = "a"
    '
    'VencimentoAtePkr
    '
    Me.VencimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.VencimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.VencimentoAtePkr.Location = New System.Drawing.Point(449, 529)
    Me.VencimentoAtePkr.Name = "VencimentoAtePkr"
    Me.VencimentoAtePkr.Size = New System.Drawing.Size(95, 20)
    Me.VencimentoAtePkr.TabIndex = 7
    Me.VencimentoAtePkr.Visible = False
    '
    'SituacaoLbl
    '
    Me.SituacaoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SituacaoLbl.AutoSize = True
    Me.SituacaoLbl.Location = New System.Drawing.Point(550, 531)
    Me.SituacaoLbl.Name = "SituacaoLbl"
    Me.SituacaoLbl.Size = New System.Drawing.Size(52, 13)
    Me.SituacaoLbl.TabIndex = 8
    Me.SituacaoLbl.Text = "Situação:"
    '
    'SituacaoCbx
    '
    Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.SituacaoCbx.FormattingEnabled = True
    Me.SituacaoCbx.Location = New System.Drawing.Point(608, 528)
    Me.SituacaoCbx.Name = "SituacaoCbx"
    Me.SituacaoCbx.Size = New System.Drawing.Size(121, 21)
    Me.SituacaoCbx.TabIndex = 9
    '
    'DvwLancamentos
    '
    Me.DvwLancamentos.AllowUserToOrderColumns = True
    Me.DvwLancamentos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwLancamentos.Location = New System.Drawing.Point(12, 269)
    Me.DvwLancamentos.Name = "DvwLancamentos"
    Me.DvwLancamentos.Size = New System.Drawing.Size(460, 251)
    Me.DvwLancamentos.TabIndex = 13
    '
    'FRMLDPP3
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(984, 561)
    Me.Controls.Add(Me.DvwLancamentos)
    Me.Controls.Add(Me.SituacaoCbx)
    Me.Controls.Add(Me.SituacaoLbl)
    Me.Controls.Add(Me.VencimentoAtePkr)
    Me.Controls.Add(Me.VencimentoAteLbl)
    Me.Controls.Add(Me.VencimentoDePkr)
    Me.Controls.Add(Me.VencimentoDeLbl)
    Me.Controls.Add(Me.ContaCbx)
    Me.Controls.Add(Me.ContaLbl)
    Me.Controls.Add(Me.SairBtn)
    Me.Controls.Add(Me.GravarBtn)
    Me.Controls.Add(Me.PesquisarBtn)
    Me.Controls.Add(Me.DvwDepositos)
    Me.Controls.Add(Me.DvwResumo)
    Me.Name = "FRMLDPP3"
    Me.Text = "FRMLDPP3"
    CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents DvwResumo As DataGridView
  Friend WithEvents DvwDepositos As DataGridView
  Friend WithEvents PesquisarBtn As Button
  Friend WithEvents GravarBtn As Button
  Friend WithEvents SairBtn As Button
  Friend WithEvents ContaLbl As Label
  Friend WithEvents ContaCbx As ComboBox
  Friend WithEvents VencimentoDeLbl As Label
  Friend WithEvents VencimentoDePkr As DateTimePicker
  Friend WithEvents VencimentoAteLbl As Label
  Friend WithEvents VencimentoAtePkr As DateTimePicker
  Friend WithEvents SituacaoLbl As Label
  Friend WithEvents SituacaoCbx As ComboBox
  Friend WithEvents DvwLancamentos As DataGridView
End Class
