<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMGRPI1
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
        Me.GrupoIdLbl = New System.Windows.Forms.Label()
        Me.GrupoIdTxt = New System.Windows.Forms.TextBox()
        Me.TipoLbl = New System.Windows.Forms.Label()
        Me.TipoTxt = New System.Windows.Forms.TextBox()
        Me.GrupoLbl = New System.Windows.Forms.Label()
        Me.GrupoTxt = New System.Windows.Forms.TextBox()
        Me.SubGrupoLbl = New System.Windows.Forms.Label()
        Me.SubGrupoTxt = New System.Windows.Forms.TextBox()
        Me.NomeLbl = New System.Windows.Forms.Label()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.SubstitutosLbl = New System.Windows.Forms.Label()
        Me.SubstitutosTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoLbl = New System.Windows.Forms.Label()
        Me.SituacaoTxt = New System.Windows.Forms.TextBox()
        Me.NovoBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrupoIdLbl
        '
        Me.GrupoIdLbl.AutoSize = True
        Me.GrupoIdLbl.Location = New System.Drawing.Point(12, 8)
        Me.GrupoIdLbl.Name = "GrupoIdLbl"
        Me.GrupoIdLbl.Size = New System.Drawing.Size(30, 13)
        Me.GrupoIdLbl.TabIndex = 0
        Me.GrupoIdLbl.Text = "Id"
        '
        'GrupoIdTxt
        '
        Me.GrupoIdTxt.Location = New System.Drawing.Point(12, 24)
        Me.GrupoIdTxt.Name = "GrupoIdTxt"
        Me.GrupoIdTxt.Size = New System.Drawing.Size(80, 20)
        Me.GrupoIdTxt.TabIndex = 1
        '
        'TipoLbl
        '
        Me.TipoLbl.AutoSize = True
        Me.TipoLbl.Location = New System.Drawing.Point(102, 8)
        Me.TipoLbl.Name = "TipoLbl"
        Me.TipoLbl.Size = New System.Drawing.Size(28, 13)
        Me.TipoLbl.TabIndex = 2
        Me.TipoLbl.Text = "Tipo"
        '
        'TipoTxt
        '
        Me.TipoTxt.Location = New System.Drawing.Point(102, 24)
        Me.TipoTxt.Name = "TipoTxt"
        Me.TipoTxt.Size = New System.Drawing.Size(50, 20)
        Me.TipoTxt.TabIndex = 3
        '
        'GrupoLbl
        '
        Me.GrupoLbl.AutoSize = True
        Me.GrupoLbl.Location = New System.Drawing.Point(162, 8)
        Me.GrupoLbl.Name = "GrupoLbl"
        Me.GrupoLbl.Size = New System.Drawing.Size(36, 13)
        Me.GrupoLbl.TabIndex = 4
        Me.GrupoLbl.Text = "Grupo"
        '
        'GrupoTxt
        '
        Me.GrupoTxt.Location = New System.Drawing.Point(162, 24)
        Me.GrupoTxt.Name = "GrupoTxt"
        Me.GrupoTxt.Size = New System.Drawing.Size(50, 20)
        Me.GrupoTxt.TabIndex = 5
        '
        'SubGrupoLbl
        '
        Me.SubGrupoLbl.AutoSize = True
        Me.SubGrupoLbl.Location = New System.Drawing.Point(222, 8)
        Me.SubGrupoLbl.Name = "SubGrupoLbl"
        Me.SubGrupoLbl.Size = New System.Drawing.Size(56, 13)
        Me.SubGrupoLbl.TabIndex = 6
        Me.SubGrupoLbl.Text = "Sub-grupo"
        '
        'SubGrupoTxt
        '
        Me.SubGrupoTxt.Location = New System.Drawing.Point(222, 24)
        Me.SubGrupoTxt.Name = "SubGrupoTxt"
        Me.SubGrupoTxt.Size = New System.Drawing.Size(60, 20)
        Me.SubGrupoTxt.TabIndex = 7
        '
        'NomeLbl
        '
        Me.NomeLbl.AutoSize = True
        Me.NomeLbl.Location = New System.Drawing.Point(292, 8)
        Me.NomeLbl.Name = "NomeLbl"
        Me.NomeLbl.Size = New System.Drawing.Size(35, 13)
        Me.NomeLbl.TabIndex = 8
        Me.NomeLbl.Text = "Nome"
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(292, 24)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(250, 20)
        Me.NomeTxt.TabIndex = 9
        '
        'SubstitutosLbl
        '
        Me.SubstitutosLbl.AutoSize = True
        Me.SubstitutosLbl.Location = New System.Drawing.Point(552, 8)
        Me.SubstitutosLbl.Name = "SubstitutosLbl"
        Me.SubstitutosLbl.Size = New System.Drawing.Size(62, 13)
        Me.SubstitutosLbl.TabIndex = 10
        Me.SubstitutosLbl.Text = "Substitutos"
        '
        'SubstitutosTxt
        '
        Me.SubstitutosTxt.Location = New System.Drawing.Point(552, 24)
        Me.SubstitutosTxt.Name = "SubstitutosTxt"
        Me.SubstitutosTxt.Size = New System.Drawing.Size(150, 20)
        Me.SubstitutosTxt.TabIndex = 11
        '
        'SituacaoLbl
        '
        Me.SituacaoLbl.AutoSize = True
        Me.SituacaoLbl.Location = New System.Drawing.Point(712, 8)
        Me.SituacaoLbl.Name = "SituacaoLbl"
        Me.SituacaoLbl.Size = New System.Drawing.Size(49, 13)
        Me.SituacaoLbl.TabIndex = 12
        Me.SituacaoLbl.Text = "Situação"
        '
        'SituacaoTxt
        '
        Me.SituacaoTxt.Location = New System.Drawing.Point(712, 24)
        Me.SituacaoTxt.Name = "SituacaoTxt"
        Me.SituacaoTxt.Size = New System.Drawing.Size(50, 20)
        Me.SituacaoTxt.TabIndex = 13
        '
        'NovoBtn
        '
        Me.NovoBtn.Location = New System.Drawing.Point(12, 52)
        Me.NovoBtn.Name = "NovoBtn"
        Me.NovoBtn.Size = New System.Drawing.Size(100, 25)
        Me.NovoBtn.TabIndex = 14
        Me.NovoBtn.Text = "&1-Novo"
        Me.NovoBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(122, 52)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 15
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(232, 52)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 16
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
        Me.Dvw.Location = New System.Drawing.Point(12, 85)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 423)
        Me.Dvw.TabIndex = 17
        '
        'FRMGRPI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.GrupoIdLbl)
        Me.Controls.Add(Me.GrupoIdTxt)
        Me.Controls.Add(Me.TipoLbl)
        Me.Controls.Add(Me.TipoTxt)
        Me.Controls.Add(Me.GrupoLbl)
        Me.Controls.Add(Me.GrupoTxt)
        Me.Controls.Add(Me.SubGrupoLbl)
        Me.Controls.Add(Me.SubGrupoTxt)
        Me.Controls.Add(Me.NomeLbl)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.SubstitutosLbl)
        Me.Controls.Add(Me.SubstitutosTxt)
        Me.Controls.Add(Me.SituacaoLbl)
        Me.Controls.Add(Me.SituacaoTxt)
        Me.Controls.Add(Me.NovoBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMGRPI1"
        Me.Text = "FRMGRPI1 - Grupos e sub-grupos"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GrupoIdLbl As System.Windows.Forms.Label
    Friend WithEvents GrupoIdTxt As System.Windows.Forms.TextBox
    Friend WithEvents TipoLbl As System.Windows.Forms.Label
    Friend WithEvents TipoTxt As System.Windows.Forms.TextBox
    Friend WithEvents GrupoLbl As System.Windows.Forms.Label
    Friend WithEvents GrupoTxt As System.Windows.Forms.TextBox
    Friend WithEvents SubGrupoLbl As System.Windows.Forms.Label
    Friend WithEvents SubGrupoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeLbl As System.Windows.Forms.Label
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents SubstitutosLbl As System.Windows.Forms.Label
    Friend WithEvents SubstitutosTxt As System.Windows.Forms.TextBox
    Friend WithEvents SituacaoLbl As System.Windows.Forms.Label
    Friend WithEvents SituacaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NovoBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
