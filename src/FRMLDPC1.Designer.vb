<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLDPC1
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
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.PrefixoTxt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UsuarioTxt = New System.Windows.Forms.TextBox()
        Me.DvwDiario = New System.Windows.Forms.DataGridView()
        Me.DvwMotoristas = New System.Windows.Forms.DataGridView()
        Me.DvwAnalitico = New System.Windows.Forms.DataGridView()
        Me.MotoristasChk = New System.Windows.Forms.CheckBox()
        Me.DvwDebitos = New System.Windows.Forms.DataGridView()
        Me.FechamentoChk = New System.Windows.Forms.CheckBox()
        Me.DvwFechamento = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDiario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwAnalitico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDebitos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwFechamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(413, 312)
        Me.DvwResumo.TabIndex = 0
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(921, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 13
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(840, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 12
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(734, 528)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(100, 20)
        Me.AtePkr.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(715, 531)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "a"
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(609, 528)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(100, 20)
        Me.DePkr.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(555, 531)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Período:"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(12, 528)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(80, 21)
        Me.EmpresaCbx.TabIndex = 3
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(434, 12)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(562, 508)
        Me.DvwLancamentos.TabIndex = 2
        '
        'PrefixoTxt
        '
        Me.PrefixoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixoTxt.Location = New System.Drawing.Point(513, 528)
        Me.PrefixoTxt.Name = "PrefixoTxt"
        Me.PrefixoTxt.Size = New System.Drawing.Size(36, 20)
        Me.PrefixoTxt.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(465, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Prefixo:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(98, 531)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Usuário:"
        '
        'UsuarioTxt
        '
        Me.UsuarioTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsuarioTxt.Location = New System.Drawing.Point(150, 528)
        Me.UsuarioTxt.Name = "UsuarioTxt"
        Me.UsuarioTxt.Size = New System.Drawing.Size(114, 20)
        Me.UsuarioTxt.TabIndex = 5
        '
        'DvwDiario
        '
        Me.DvwDiario.AllowUserToOrderColumns = True
        Me.DvwDiario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwDiario.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDiario.Location = New System.Drawing.Point(12, 330)
        Me.DvwDiario.Name = "DvwDiario"
        Me.DvwDiario.Size = New System.Drawing.Size(413, 190)
        Me.DvwDiario.TabIndex = 1
        '
        'DvwMotoristas
        '
        Me.DvwMotoristas.AllowUserToOrderColumns = True
        Me.DvwMotoristas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwMotoristas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMotoristas.Location = New System.Drawing.Point(12, 12)
        Me.DvwMotoristas.Name = "DvwMotoristas"
        Me.DvwMotoristas.Size = New System.Drawing.Size(413, 508)
        Me.DvwMotoristas.TabIndex = 14
        '
        'DvwAnalitico
        '
        Me.DvwAnalitico.AllowUserToOrderColumns = True
        Me.DvwAnalitico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwAnalitico.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwAnalitico.Location = New System.Drawing.Point(434, 12)
        Me.DvwAnalitico.Name = "DvwAnalitico"
        Me.DvwAnalitico.Size = New System.Drawing.Size(562, 508)
        Me.DvwAnalitico.TabIndex = 15
        '
        'MotoristasChk
        '
        Me.MotoristasChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MotoristasChk.AutoSize = True
        Me.MotoristasChk.Location = New System.Drawing.Point(361, 530)
        Me.MotoristasChk.Name = "MotoristasChk"
        Me.MotoristasChk.Size = New System.Drawing.Size(74, 17)
        Me.MotoristasChk.TabIndex = 6
        Me.MotoristasChk.Text = "Motoristas"
        Me.MotoristasChk.UseVisualStyleBackColor = True
        '
        'DvwDebitos
        '
        Me.DvwDebitos.AllowUserToOrderColumns = True
        Me.DvwDebitos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDebitos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDebitos.Location = New System.Drawing.Point(921, 488)
        Me.DvwDebitos.Name = "DvwDebitos"
        Me.DvwDebitos.Size = New System.Drawing.Size(75, 23)
        Me.DvwDebitos.TabIndex = 17
        '
        'FechamentoChk
        '
        Me.FechamentoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FechamentoChk.AutoSize = True
        Me.FechamentoChk.Location = New System.Drawing.Point(270, 530)
        Me.FechamentoChk.Name = "FechamentoChk"
        Me.FechamentoChk.Size = New System.Drawing.Size(85, 17)
        Me.FechamentoChk.TabIndex = 6
        Me.FechamentoChk.Text = "Fechamento"
        Me.FechamentoChk.UseVisualStyleBackColor = True
        '
        'DvwFechamento
        '
        Me.DvwFechamento.AllowUserToOrderColumns = True
        Me.DvwFechamento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwFechamento.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFechamento.Location = New System.Drawing.Point(840, 488)
        Me.DvwFechamento.Name = "DvwFechamento"
        Me.DvwFechamento.Size = New System.Drawing.Size(75, 23)
        Me.DvwFechamento.TabIndex = 18
        '
        'FRMLDPC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 561)
        Me.Controls.Add(Me.DvwFechamento)
        Me.Controls.Add(Me.FechamentoChk)
        Me.Controls.Add(Me.DvwDebitos)
        Me.Controls.Add(Me.MotoristasChk)
        Me.Controls.Add(Me.DvwDiario)
        Me.Controls.Add(Me.UsuarioTxt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PrefixoTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.DvwMotoristas)
        Me.Controls.Add(Me.DvwAnalitico)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMLDPC1"
        Me.Text = "FRMLDPC1 - Consulta fechamento/movimento recepção"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDiario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwAnalitico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDebitos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwFechamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents AtePkr As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents DePkr As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents DvwLancamentos As DataGridView
    Friend WithEvents PrefixoTxt As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents UsuarioTxt As TextBox
    Friend WithEvents DvwDiario As DataGridView
    Friend WithEvents DvwMotoristas As DataGridView
    Friend WithEvents DvwAnalitico As DataGridView
    Friend WithEvents MotoristasChk As CheckBox
    Friend WithEvents DvwDebitos As DataGridView
    Friend WithEvents FechamentoChk As CheckBox
    Friend WithEvents DvwFechamento As DataGridView
End Class
