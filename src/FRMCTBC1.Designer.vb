<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCTBC1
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
        Me.DvwFechamento = New System.Windows.Forms.DataGridView()
        Me.DvwMotoristas = New System.Windows.Forms.DataGridView()
        Me.IdFolhaLbl = New System.Windows.Forms.Label()
        Me.IdFolhaTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarMotoristasBtn = New System.Windows.Forms.Button()
        Me.ExportarMotoristasBtn = New System.Windows.Forms.Button()
        Me.MesAnoLbl = New System.Windows.Forms.Label()
        Me.MesAnoPkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        CType(Me.DvwFechamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwFechamento
        '
        Me.DvwFechamento.AllowUserToOrderColumns = True
        Me.DvwFechamento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwFechamento.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFechamento.Location = New System.Drawing.Point(368, 39)
        Me.DvwFechamento.Name = "DvwFechamento"
        Me.DvwFechamento.Size = New System.Drawing.Size(420, 370)
        Me.DvwFechamento.TabIndex = 0
        '
        'DvwMotoristas
        '
        Me.DvwMotoristas.AllowUserToOrderColumns = True
        Me.DvwMotoristas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwMotoristas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMotoristas.Location = New System.Drawing.Point(12, 39)
        Me.DvwMotoristas.Name = "DvwMotoristas"
        Me.DvwMotoristas.Size = New System.Drawing.Size(350, 370)
        Me.DvwMotoristas.TabIndex = 1
        '
        'IdFolhaLbl
        '
        Me.IdFolhaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IdFolhaLbl.AutoSize = True
        Me.IdFolhaLbl.Location = New System.Drawing.Point(22, 420)
        Me.IdFolhaLbl.Name = "IdFolhaLbl"
        Me.IdFolhaLbl.Size = New System.Drawing.Size(50, 13)
        Me.IdFolhaLbl.TabIndex = 2
        Me.IdFolhaLbl.Text = "ID inicial:"
        '
        'IdFolhaTxt
        '
        Me.IdFolhaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IdFolhaTxt.Location = New System.Drawing.Point(68, 417)
        Me.IdFolhaTxt.Name = "IdFolhaTxt"
        Me.IdFolhaTxt.Size = New System.Drawing.Size(60, 20)
        Me.IdFolhaTxt.TabIndex = 3
        '
        'PesquisarMotoristasBtn
        '
        Me.PesquisarMotoristasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PesquisarMotoristasBtn.Location = New System.Drawing.Point(134, 415)
        Me.PesquisarMotoristasBtn.Name = "PesquisarMotoristasBtn"
        Me.PesquisarMotoristasBtn.Size = New System.Drawing.Size(112, 23)
        Me.PesquisarMotoristasBtn.TabIndex = 4
        Me.PesquisarMotoristasBtn.Text = "Pesquisar motoristas"
        Me.PesquisarMotoristasBtn.UseVisualStyleBackColor = True
        '
        'ExportarMotoristasBtn
        '
        Me.ExportarMotoristasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExportarMotoristasBtn.Location = New System.Drawing.Point(252, 415)
        Me.ExportarMotoristasBtn.Name = "ExportarMotoristasBtn"
        Me.ExportarMotoristasBtn.Size = New System.Drawing.Size(110, 23)
        Me.ExportarMotoristasBtn.TabIndex = 5
        Me.ExportarMotoristasBtn.Text = "Exportar motoristas"
        Me.ExportarMotoristasBtn.UseVisualStyleBackColor = True
        '
        'MesAnoLbl
        '
        Me.MesAnoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MesAnoLbl.AutoSize = True
        Me.MesAnoLbl.Location = New System.Drawing.Point(391, 420)
        Me.MesAnoLbl.Name = "MesAnoLbl"
        Me.MesAnoLbl.Size = New System.Drawing.Size(53, 13)
        Me.MesAnoLbl.TabIndex = 6
        Me.MesAnoLbl.Text = "Mês/ano:"
        '
        'MesAnoPkr
        '
        Me.MesAnoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MesAnoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MesAnoPkr.Location = New System.Drawing.Point(450, 417)
        Me.MesAnoPkr.Name = "MesAnoPkr"
        Me.MesAnoPkr.Size = New System.Drawing.Size(95, 20)
        Me.MesAnoPkr.TabIndex = 7
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(551, 415)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 8
        Me.PesquisarBtn.Text = "Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(632, 415)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.GravarBtn.TabIndex = 9
        Me.GravarBtn.Text = "Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(713, 415)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 10
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(69, 12)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(255, 21)
        Me.EmpresaCbx.TabIndex = 12
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(12, 15)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(51, 13)
        Me.EmpresaLbl.TabIndex = 11
        Me.EmpresaLbl.Text = "Empresa:"
        '
        'FRMCTBC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.MesAnoPkr)
        Me.Controls.Add(Me.MesAnoLbl)
        Me.Controls.Add(Me.ExportarMotoristasBtn)
        Me.Controls.Add(Me.PesquisarMotoristasBtn)
        Me.Controls.Add(Me.IdFolhaTxt)
        Me.Controls.Add(Me.IdFolhaLbl)
        Me.Controls.Add(Me.DvwMotoristas)
        Me.Controls.Add(Me.DvwFechamento)
        Me.Name = "FRMCTBC1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCTBC1"
        CType(Me.DvwFechamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DvwFechamento As DataGridView
    Friend WithEvents DvwMotoristas As DataGridView
    Friend WithEvents IdFolhaLbl As Label
    Friend WithEvents IdFolhaTxt As TextBox
    Friend WithEvents PesquisarMotoristasBtn As Button
    Friend WithEvents ExportarMotoristasBtn As Button
    Friend WithEvents MesAnoLbl As Label
    Friend WithEvents MesAnoPkr As DateTimePicker
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents GravarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents EmpresaLbl As Label
End Class
