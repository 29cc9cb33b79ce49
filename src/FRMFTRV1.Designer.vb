<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMFTRV1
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
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.FaturaLbl = New System.Windows.Forms.Label()
        Me.FaturaTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.RecalcularBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.FaturaDadosTxt = New System.Windows.Forms.TextBox()
        Me.HistoricoLbl = New System.Windows.Forms.Label()
        Me.HistoricoTxt = New System.Windows.Forms.TextBox()
        Me.ValorLbl = New System.Windows.Forms.Label()
        Me.ValorTxt = New System.Windows.Forms.TextBox()
        Me.DescricaoLbl = New System.Windows.Forms.Label()
        Me.DescricaoTxt = New System.Windows.Forms.TextBox()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(12, 15)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(48, 13)
        Me.EmpresaLbl.TabIndex = 0
        Me.EmpresaLbl.Text = "Empresa"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(66, 12)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(130, 21)
        Me.EmpresaCbx.TabIndex = 1
        '
        'FaturaLbl
        '
        Me.FaturaLbl.AutoSize = True
        Me.FaturaLbl.Location = New System.Drawing.Point(206, 15)
        Me.FaturaLbl.Name = "FaturaLbl"
        Me.FaturaLbl.Size = New System.Drawing.Size(37, 13)
        Me.FaturaLbl.TabIndex = 2
        Me.FaturaLbl.Text = "Fatura"
        '
        'FaturaTxt
        '
        Me.FaturaTxt.Location = New System.Drawing.Point(249, 12)
        Me.FaturaTxt.Name = "FaturaTxt"
        Me.FaturaTxt.Size = New System.Drawing.Size(80, 20)
        Me.FaturaTxt.TabIndex = 3
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(340, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 4
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(450, 10)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 5
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'RecalcularBtn
        '
        Me.RecalcularBtn.Location = New System.Drawing.Point(560, 10)
        Me.RecalcularBtn.Name = "RecalcularBtn"
        Me.RecalcularBtn.Size = New System.Drawing.Size(130, 25)
        Me.RecalcularBtn.TabIndex = 6
        Me.RecalcularBtn.Text = "&3-Recalcular tributos"
        Me.RecalcularBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(700, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 7
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'FaturaDadosTxt
        '
        Me.FaturaDadosTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturaDadosTxt.Location = New System.Drawing.Point(12, 42)
        Me.FaturaDadosTxt.Name = "FaturaDadosTxt"
        Me.FaturaDadosTxt.ReadOnly = True
        Me.FaturaDadosTxt.Size = New System.Drawing.Size(876, 20)
        Me.FaturaDadosTxt.TabIndex = 8
        '
        'HistoricoLbl
        '
        Me.HistoricoLbl.AutoSize = True
        Me.HistoricoLbl.Location = New System.Drawing.Point(12, 70)
        Me.HistoricoLbl.Name = "HistoricoLbl"
        Me.HistoricoLbl.Size = New System.Drawing.Size(48, 13)
        Me.HistoricoLbl.TabIndex = 9
        Me.HistoricoLbl.Text = "Histórico"
        '
        'HistoricoTxt
        '
        Me.HistoricoTxt.Location = New System.Drawing.Point(12, 86)
        Me.HistoricoTxt.Name = "HistoricoTxt"
        Me.HistoricoTxt.Size = New System.Drawing.Size(70, 20)
        Me.HistoricoTxt.TabIndex = 10
        '
        'ValorLbl
        '
        Me.ValorLbl.AutoSize = True
        Me.ValorLbl.Location = New System.Drawing.Point(92, 70)
        Me.ValorLbl.Name = "ValorLbl"
        Me.ValorLbl.Size = New System.Drawing.Size(31, 13)
        Me.ValorLbl.TabIndex = 11
        Me.ValorLbl.Text = "Valor"
        '
        'ValorTxt
        '
        Me.ValorTxt.Location = New System.Drawing.Point(92, 86)
        Me.ValorTxt.Name = "ValorTxt"
        Me.ValorTxt.Size = New System.Drawing.Size(100, 20)
        Me.ValorTxt.TabIndex = 12
        '
        'DescricaoLbl
        '
        Me.DescricaoLbl.AutoSize = True
        Me.DescricaoLbl.Location = New System.Drawing.Point(202, 70)
        Me.DescricaoLbl.Name = "DescricaoLbl"
        Me.DescricaoLbl.Size = New System.Drawing.Size(55, 13)
        Me.DescricaoLbl.TabIndex = 13
        Me.DescricaoLbl.Text = "Descrição"
        '
        'DescricaoTxt
        '
        Me.DescricaoTxt.Location = New System.Drawing.Point(202, 86)
        Me.DescricaoTxt.Name = "DescricaoTxt"
        Me.DescricaoTxt.Size = New System.Drawing.Size(400, 20)
        Me.DescricaoTxt.TabIndex = 14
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
        Me.Dvw.Location = New System.Drawing.Point(12, 115)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 393)
        Me.Dvw.TabIndex = 15
        '
        'FRMFTRV1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.FaturaLbl)
        Me.Controls.Add(Me.FaturaTxt)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.RecalcularBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.FaturaDadosTxt)
        Me.Controls.Add(Me.HistoricoLbl)
        Me.Controls.Add(Me.HistoricoTxt)
        Me.Controls.Add(Me.ValorLbl)
        Me.Controls.Add(Me.ValorTxt)
        Me.Controls.Add(Me.DescricaoLbl)
        Me.Controls.Add(Me.DescricaoTxt)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMFTRV1"
        Me.Text = "FRMFTRV1 - Retenções, descontos e acréscimos"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EmpresaLbl As System.Windows.Forms.Label
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents FaturaLbl As System.Windows.Forms.Label
    Friend WithEvents FaturaTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents RecalcularBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents FaturaDadosTxt As System.Windows.Forms.TextBox
    Friend WithEvents HistoricoLbl As System.Windows.Forms.Label
    Friend WithEvents HistoricoTxt As System.Windows.Forms.TextBox
    Friend WithEvents ValorLbl As System.Windows.Forms.Label
    Friend WithEvents ValorTxt As System.Windows.Forms.TextBox
    Friend WithEvents DescricaoLbl As System.Windows.Forms.Label
    Friend WithEvents DescricaoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
