<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMHTRI1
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
        Me.HistoricoLbl = New System.Windows.Forms.Label()
        Me.HistoricoTxt = New System.Windows.Forms.TextBox()
        Me.NomeLbl = New System.Windows.Forms.Label()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.DescricaoLbl = New System.Windows.Forms.Label()
        Me.DescricaoTxt = New System.Windows.Forms.TextBox()
        Me.TipoLbl = New System.Windows.Forms.Label()
        Me.TipoTxt = New System.Windows.Forms.TextBox()
        Me.GrupoLbl = New System.Windows.Forms.Label()
        Me.GrupoTxt = New System.Windows.Forms.TextBox()
        Me.MultiplicadorLbl = New System.Windows.Forms.Label()
        Me.MultiplicadorTxt = New System.Windows.Forms.TextBox()
        Me.SequenciaLbl = New System.Windows.Forms.Label()
        Me.SequenciaTxt = New System.Windows.Forms.TextBox()
        Me.RestritoChk = New System.Windows.Forms.CheckBox()
        Me.TituloLbl = New System.Windows.Forms.Label()
        Me.TituloTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoLbl = New System.Windows.Forms.Label()
        Me.SituacaoTxt = New System.Windows.Forms.TextBox()
        Me.TipoPixLbl = New System.Windows.Forms.Label()
        Me.TipoPixTxt = New System.Windows.Forms.TextBox()
        Me.ContasLbl = New System.Windows.Forms.Label()
        Me.ContasTxt = New System.Windows.Forms.TextBox()
        Me.NovoBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HistoricoLbl
        '
        Me.HistoricoLbl.AutoSize = True
        Me.HistoricoLbl.Location = New System.Drawing.Point(12, 8)
        Me.HistoricoLbl.Name = "HistoricoLbl"
        Me.HistoricoLbl.Size = New System.Drawing.Size(48, 13)
        Me.HistoricoLbl.TabIndex = 0
        Me.HistoricoLbl.Text = "Histórico"
        '
        'HistoricoTxt
        '
        Me.HistoricoTxt.Location = New System.Drawing.Point(12, 24)
        Me.HistoricoTxt.Name = "HistoricoTxt"
        Me.HistoricoTxt.Size = New System.Drawing.Size(60, 20)
        Me.HistoricoTxt.TabIndex = 1
        '
        'NomeLbl
        '
        Me.NomeLbl.AutoSize = True
        Me.NomeLbl.Location = New System.Drawing.Point(82, 8)
        Me.NomeLbl.Name = "NomeLbl"
        Me.NomeLbl.Size = New System.Drawing.Size(35, 13)
        Me.NomeLbl.TabIndex = 2
        Me.NomeLbl.Text = "Nome"
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(82, 24)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(200, 20)
        Me.NomeTxt.TabIndex = 3
        '
        'DescricaoLbl
        '
        Me.DescricaoLbl.AutoSize = True
        Me.DescricaoLbl.Location = New System.Drawing.Point(292, 8)
        Me.DescricaoLbl.Name = "DescricaoLbl"
        Me.DescricaoLbl.Size = New System.Drawing.Size(55, 13)
        Me.DescricaoLbl.TabIndex = 4
        Me.DescricaoLbl.Text = "Descrição"
        '
        'DescricaoTxt
        '
        Me.DescricaoTxt.Location = New System.Drawing.Point(292, 24)
        Me.DescricaoTxt.Name = "DescricaoTxt"
        Me.DescricaoTxt.Size = New System.Drawing.Size(200, 20)
        Me.DescricaoTxt.TabIndex = 5
        '
        'TipoLbl
        '
        Me.TipoLbl.AutoSize = True
        Me.TipoLbl.Location = New System.Drawing.Point(502, 8)
        Me.TipoLbl.Name = "TipoLbl"
        Me.TipoLbl.Size = New System.Drawing.Size(28, 13)
        Me.TipoLbl.TabIndex = 6
        Me.TipoLbl.Text = "Tipo"
        '
        'TipoTxt
        '
        Me.TipoTxt.Location = New System.Drawing.Point(502, 24)
        Me.TipoTxt.Name = "TipoTxt"
        Me.TipoTxt.Size = New System.Drawing.Size(40, 20)
        Me.TipoTxt.TabIndex = 7
        '
        'GrupoLbl
        '
        Me.GrupoLbl.AutoSize = True
        Me.GrupoLbl.Location = New System.Drawing.Point(552, 8)
        Me.GrupoLbl.Name = "GrupoLbl"
        Me.GrupoLbl.Size = New System.Drawing.Size(36, 13)
        Me.GrupoLbl.TabIndex = 8
        Me.GrupoLbl.Text = "Grupo"
        '
        'GrupoTxt
        '
        Me.GrupoTxt.Location = New System.Drawing.Point(552, 24)
        Me.GrupoTxt.Name = "GrupoTxt"
        Me.GrupoTxt.Size = New System.Drawing.Size(40, 20)
        Me.GrupoTxt.TabIndex = 9
        '
        'MultiplicadorLbl
        '
        Me.MultiplicadorLbl.AutoSize = True
        Me.MultiplicadorLbl.Location = New System.Drawing.Point(602, 8)
        Me.MultiplicadorLbl.Name = "MultiplicadorLbl"
        Me.MultiplicadorLbl.Size = New System.Drawing.Size(66, 13)
        Me.MultiplicadorLbl.TabIndex = 10
        Me.MultiplicadorLbl.Text = "Multiplicador"
        '
        'MultiplicadorTxt
        '
        Me.MultiplicadorTxt.Location = New System.Drawing.Point(602, 24)
        Me.MultiplicadorTxt.Name = "MultiplicadorTxt"
        Me.MultiplicadorTxt.Size = New System.Drawing.Size(66, 20)
        Me.MultiplicadorTxt.TabIndex = 11
        '
        'SequenciaLbl
        '
        Me.SequenciaLbl.AutoSize = True
        Me.SequenciaLbl.Location = New System.Drawing.Point(678, 8)
        Me.SequenciaLbl.Name = "SequenciaLbl"
        Me.SequenciaLbl.Size = New System.Drawing.Size(58, 13)
        Me.SequenciaLbl.TabIndex = 12
        Me.SequenciaLbl.Text = "Sequência"
        '
        'SequenciaTxt
        '
        Me.SequenciaTxt.Location = New System.Drawing.Point(678, 24)
        Me.SequenciaTxt.Name = "SequenciaTxt"
        Me.SequenciaTxt.Size = New System.Drawing.Size(58, 20)
        Me.SequenciaTxt.TabIndex = 13
        '
        'RestritoChk
        '
        Me.RestritoChk.Location = New System.Drawing.Point(746, 26)
        Me.RestritoChk.Name = "RestritoChk"
        Me.RestritoChk.Size = New System.Drawing.Size(130, 17)
        Me.RestritoChk.TabIndex = 14
        Me.RestritoChk.Text = "Restrito ao sistema"
        Me.RestritoChk.UseVisualStyleBackColor = True
        '
        'TituloLbl
        '
        Me.TituloLbl.AutoSize = True
        Me.TituloLbl.Location = New System.Drawing.Point(12, 52)
        Me.TituloLbl.Name = "TituloLbl"
        Me.TituloLbl.TabIndex = 19
        Me.TituloLbl.Text = "Título"
        '
        'TituloTxt
        '
        Me.TituloTxt.Location = New System.Drawing.Point(12, 68)
        Me.TituloTxt.Name = "TituloTxt"
        Me.TituloTxt.Size = New System.Drawing.Size(270, 20)
        Me.TituloTxt.TabIndex = 20
        '
        'SituacaoLbl
        '
        Me.SituacaoLbl.AutoSize = True
        Me.SituacaoLbl.Location = New System.Drawing.Point(292, 52)
        Me.SituacaoLbl.Name = "SituacaoLbl"
        Me.SituacaoLbl.TabIndex = 21
        Me.SituacaoLbl.Text = "Situação"
        '
        'SituacaoTxt
        '
        Me.SituacaoTxt.Location = New System.Drawing.Point(292, 68)
        Me.SituacaoTxt.Name = "SituacaoTxt"
        Me.SituacaoTxt.Size = New System.Drawing.Size(50, 20)
        Me.SituacaoTxt.TabIndex = 22
        '
        'TipoPixLbl
        '
        Me.TipoPixLbl.AutoSize = True
        Me.TipoPixLbl.Location = New System.Drawing.Point(352, 52)
        Me.TipoPixLbl.Name = "TipoPixLbl"
        Me.TipoPixLbl.TabIndex = 23
        Me.TipoPixLbl.Text = "Tipo pix"
        '
        'TipoPixTxt
        '
        Me.TipoPixTxt.Location = New System.Drawing.Point(352, 68)
        Me.TipoPixTxt.Name = "TipoPixTxt"
        Me.TipoPixTxt.Size = New System.Drawing.Size(50, 20)
        Me.TipoPixTxt.TabIndex = 24
        '
        'ContasLbl
        '
        Me.ContasLbl.AutoSize = True
        Me.ContasLbl.Location = New System.Drawing.Point(412, 52)
        Me.ContasLbl.Name = "ContasLbl"
        Me.ContasLbl.TabIndex = 25
        Me.ContasLbl.Text = "Contas"
        '
        'ContasTxt
        '
        Me.ContasTxt.Location = New System.Drawing.Point(412, 68)
        Me.ContasTxt.Name = "ContasTxt"
        Me.ContasTxt.Size = New System.Drawing.Size(200, 20)
        Me.ContasTxt.TabIndex = 26
        '
        'NovoBtn
        '
        Me.NovoBtn.Location = New System.Drawing.Point(12, 96)
        Me.NovoBtn.Name = "NovoBtn"
        Me.NovoBtn.Size = New System.Drawing.Size(100, 25)
        Me.NovoBtn.TabIndex = 15
        Me.NovoBtn.Text = "&1-Novo"
        Me.NovoBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(122, 96)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 16
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(232, 96)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 17
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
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
        Me.Dvw.Location = New System.Drawing.Point(12, 129)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 379)
        Me.Dvw.TabIndex = 18
        '
        'FRMHTRI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.HistoricoLbl)
        Me.Controls.Add(Me.HistoricoTxt)
        Me.Controls.Add(Me.NomeLbl)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.DescricaoLbl)
        Me.Controls.Add(Me.DescricaoTxt)
        Me.Controls.Add(Me.TipoLbl)
        Me.Controls.Add(Me.TipoTxt)
        Me.Controls.Add(Me.GrupoLbl)
        Me.Controls.Add(Me.GrupoTxt)
        Me.Controls.Add(Me.MultiplicadorLbl)
        Me.Controls.Add(Me.MultiplicadorTxt)
        Me.Controls.Add(Me.SequenciaLbl)
        Me.Controls.Add(Me.SequenciaTxt)
        Me.Controls.Add(Me.RestritoChk)
        Me.Controls.Add(Me.TituloLbl)
        Me.Controls.Add(Me.TituloTxt)
        Me.Controls.Add(Me.SituacaoLbl)
        Me.Controls.Add(Me.SituacaoTxt)
        Me.Controls.Add(Me.TipoPixLbl)
        Me.Controls.Add(Me.TipoPixTxt)
        Me.Controls.Add(Me.ContasLbl)
        Me.Controls.Add(Me.ContasTxt)
        Me.Controls.Add(Me.NovoBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMHTRI1"
        Me.Text = "FRMHTRI1 - Históricos"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HistoricoLbl As System.Windows.Forms.Label
    Friend WithEvents HistoricoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeLbl As System.Windows.Forms.Label
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents DescricaoLbl As System.Windows.Forms.Label
    Friend WithEvents DescricaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents TipoLbl As System.Windows.Forms.Label
    Friend WithEvents TipoTxt As System.Windows.Forms.TextBox
    Friend WithEvents GrupoLbl As System.Windows.Forms.Label
    Friend WithEvents GrupoTxt As System.Windows.Forms.TextBox
    Friend WithEvents MultiplicadorLbl As System.Windows.Forms.Label
    Friend WithEvents MultiplicadorTxt As System.Windows.Forms.TextBox
    Friend WithEvents SequenciaLbl As System.Windows.Forms.Label
    Friend WithEvents SequenciaTxt As System.Windows.Forms.TextBox
    Friend WithEvents RestritoChk As System.Windows.Forms.CheckBox
    Friend WithEvents TituloLbl As System.Windows.Forms.Label
    Friend WithEvents TituloTxt As System.Windows.Forms.TextBox
    Friend WithEvents SituacaoLbl As System.Windows.Forms.Label
    Friend WithEvents SituacaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents TipoPixLbl As System.Windows.Forms.Label
    Friend WithEvents TipoPixTxt As System.Windows.Forms.TextBox
    Friend WithEvents ContasLbl As System.Windows.Forms.Label
    Friend WithEvents ContasTxt As System.Windows.Forms.TextBox
    Friend WithEvents NovoBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
