<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDMRM1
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
        Me.SituacaoLbl = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.EnviarBtn = New System.Windows.Forms.Button()
        Me.ReceberBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.EmailLbl = New System.Windows.Forms.Label()
        Me.EmailTxt = New System.Windows.Forms.TextBox()
        Me.ComentarioLbl = New System.Windows.Forms.Label()
        Me.ComentarioTxt = New System.Windows.Forms.TextBox()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SituacaoLbl
        '
        Me.SituacaoLbl.AutoSize = True
        Me.SituacaoLbl.Location = New System.Drawing.Point(12, 15)
        Me.SituacaoLbl.Name = "SituacaoLbl"
        Me.SituacaoLbl.Size = New System.Drawing.Size(49, 13)
        Me.SituacaoLbl.TabIndex = 0
        Me.SituacaoLbl.Text = "Situação"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(67, 12)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(150, 21)
        Me.SituacaoCbx.TabIndex = 1
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(227, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 2
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'EnviarBtn
        '
        Me.EnviarBtn.Location = New System.Drawing.Point(337, 10)
        Me.EnviarBtn.Name = "EnviarBtn"
        Me.EnviarBtn.Size = New System.Drawing.Size(100, 25)
        Me.EnviarBtn.TabIndex = 3
        Me.EnviarBtn.Text = "&2-Enviar"
        Me.EnviarBtn.UseVisualStyleBackColor = True
        '
        'ReceberBtn
        '
        Me.ReceberBtn.Location = New System.Drawing.Point(447, 10)
        Me.ReceberBtn.Name = "ReceberBtn"
        Me.ReceberBtn.Size = New System.Drawing.Size(100, 25)
        Me.ReceberBtn.TabIndex = 4
        Me.ReceberBtn.Text = "&3-Receber"
        Me.ReceberBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(557, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 5
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'EmailLbl
        '
        Me.EmailLbl.AutoSize = True
        Me.EmailLbl.Location = New System.Drawing.Point(12, 45)
        Me.EmailLbl.Name = "EmailLbl"
        Me.EmailLbl.Size = New System.Drawing.Size(35, 13)
        Me.EmailLbl.TabIndex = 6
        Me.EmailLbl.Text = "E-mail"
        '
        'EmailTxt
        '
        Me.EmailTxt.Location = New System.Drawing.Point(67, 42)
        Me.EmailTxt.Name = "EmailTxt"
        Me.EmailTxt.Size = New System.Drawing.Size(250, 20)
        Me.EmailTxt.TabIndex = 7
        '
        'ComentarioLbl
        '
        Me.ComentarioLbl.AutoSize = True
        Me.ComentarioLbl.Location = New System.Drawing.Point(327, 45)
        Me.ComentarioLbl.Name = "ComentarioLbl"
        Me.ComentarioLbl.Size = New System.Drawing.Size(60, 13)
        Me.ComentarioLbl.TabIndex = 8
        Me.ComentarioLbl.Text = "Comentário"
        '
        'ComentarioTxt
        '
        Me.ComentarioTxt.Location = New System.Drawing.Point(393, 42)
        Me.ComentarioTxt.Name = "ComentarioTxt"
        Me.ComentarioTxt.Size = New System.Drawing.Size(300, 20)
        Me.ComentarioTxt.TabIndex = 9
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
        Me.Dvw.Location = New System.Drawing.Point(12, 72)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 436)
        Me.Dvw.TabIndex = 10
        '
        'FRMDMRM1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 520)
        Me.Controls.Add(Me.SituacaoLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.EnviarBtn)
        Me.Controls.Add(Me.ReceberBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.EmailLbl)
        Me.Controls.Add(Me.EmailTxt)
        Me.Controls.Add(Me.ComentarioLbl)
        Me.Controls.Add(Me.ComentarioTxt)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMDMRM1"
        Me.Text = "FRMDMRM1 - Envio de documentos e ferramentas externas"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SituacaoLbl As System.Windows.Forms.Label
    Friend WithEvents SituacaoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents EnviarBtn As System.Windows.Forms.Button
    Friend WithEvents ReceberBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents EmailLbl As System.Windows.Forms.Label
    Friend WithEvents EmailTxt As System.Windows.Forms.TextBox
    Friend WithEvents ComentarioLbl As System.Windows.Forms.Label
    Friend WithEvents ComentarioTxt As System.Windows.Forms.TextBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
