<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMBLTI1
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CldContratoTxt = New System.Windows.Forms.TextBox()
        Me.CldNomeTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BltCcTxt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BltQtBoletosTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BltSolicitanteTxt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BltBoletoInicialTxt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BltBoletoFinalTxt = New System.Windows.Forms.TextBox()
        Me.ImprimirBtn = New System.Windows.Forms.Button()
        Me.NovaSequenciaBtn = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BltDtHrUsuarioAltTxt = New System.Windows.Forms.TextBox()
        Me.ImprimirTesteChk = New System.Windows.Forms.CheckBox()
        Me.EmpresaPbx = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BltObsTxt = New System.Windows.Forms.TextBox()
        Me.ProtocoloBtn = New System.Windows.Forms.Button()
        Me.EnvelopeBtn = New System.Windows.Forms.Button()
        Me.RemetenteChk = New System.Windows.Forms.CheckBox()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Contrato:"
        '
        'CldContratoTxt
        '
        Me.CldContratoTxt.Location = New System.Drawing.Point(83, 12)
        Me.CldContratoTxt.MaxLength = 6
        Me.CldContratoTxt.Name = "CldContratoTxt"
        Me.CldContratoTxt.Size = New System.Drawing.Size(80, 20)
        Me.CldContratoTxt.TabIndex = 1
        '
        'CldNomeTxt
        '
        Me.CldNomeTxt.Location = New System.Drawing.Point(83, 38)
        Me.CldNomeTxt.MaxLength = 100
        Me.CldNomeTxt.Name = "CldNomeTxt"
        Me.CldNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.CldNomeTxt.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Nome:"
        '
        'BltCcTxt
        '
        Me.BltCcTxt.Location = New System.Drawing.Point(83, 116)
        Me.BltCcTxt.MaxLength = 20
        Me.BltCcTxt.Name = "BltCcTxt"
        Me.BltCcTxt.Size = New System.Drawing.Size(193, 20)
        Me.BltCcTxt.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "C.custo:"
        '
        'BltQtBoletosTxt
        '
        Me.BltQtBoletosTxt.Location = New System.Drawing.Point(83, 142)
        Me.BltQtBoletosTxt.MaxLength = 4
        Me.BltQtBoletosTxt.Name = "BltQtBoletosTxt"
        Me.BltQtBoletosTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltQtBoletosTxt.TabIndex = 11
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(400, 397)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 20
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(597, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 26
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Dvw
        '
        Me.Dvw.AllowUserToOrderColumns = True
        Me.Dvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dvw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dvw.Location = New System.Drawing.Point(12, 194)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.Size = New System.Drawing.Size(660, 197)
        Me.Dvw.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Qt.boletos:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Solicitante:"
        '
        'BltSolicitanteTxt
        '
        Me.BltSolicitanteTxt.Location = New System.Drawing.Point(83, 64)
        Me.BltSolicitanteTxt.MaxLength = 100
        Me.BltSolicitanteTxt.Name = "BltSolicitanteTxt"
        Me.BltSolicitanteTxt.Size = New System.Drawing.Size(300, 20)
        Me.BltSolicitanteTxt.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Numeração:"
        '
        'BltBoletoInicialTxt
        '
        Me.BltBoletoInicialTxt.Location = New System.Drawing.Point(83, 168)
        Me.BltBoletoInicialTxt.MaxLength = 14
        Me.BltBoletoInicialTxt.Name = "BltBoletoInicialTxt"
        Me.BltBoletoInicialTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltBoletoInicialTxt.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(169, 171)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "a"
        '
        'BltBoletoFinalTxt
        '
        Me.BltBoletoFinalTxt.Location = New System.Drawing.Point(188, 168)
        Me.BltBoletoFinalTxt.MaxLength = 14
        Me.BltBoletoFinalTxt.Name = "BltBoletoFinalTxt"
        Me.BltBoletoFinalTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltBoletoFinalTxt.TabIndex = 15
        '
        'ImprimirBtn
        '
        Me.ImprimirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBtn.Location = New System.Drawing.Point(597, 397)
        Me.ImprimirBtn.Name = "ImprimirBtn"
        Me.ImprimirBtn.Size = New System.Drawing.Size(75, 23)
        Me.ImprimirBtn.TabIndex = 22
        Me.ImprimirBtn.Text = "&3-Imprimir"
        Me.ImprimirBtn.UseVisualStyleBackColor = True
        '
        'NovaSequenciaBtn
        '
        Me.NovaSequenciaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NovaSequenciaBtn.Location = New System.Drawing.Point(481, 397)
        Me.NovaSequenciaBtn.Name = "NovaSequenciaBtn"
        Me.NovaSequenciaBtn.Size = New System.Drawing.Size(110, 23)
        Me.NovaSequenciaBtn.TabIndex = 21
        Me.NovaSequenciaBtn.Text = "&2-Nova seqüência"
        Me.NovaSequenciaBtn.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(384, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Impresso em/por:"
        '
        'BltDtHrUsuarioAltTxt
        '
        Me.BltDtHrUsuarioAltTxt.Location = New System.Drawing.Point(479, 168)
        Me.BltDtHrUsuarioAltTxt.MaxLength = 25
        Me.BltDtHrUsuarioAltTxt.Name = "BltDtHrUsuarioAltTxt"
        Me.BltDtHrUsuarioAltTxt.Size = New System.Drawing.Size(193, 20)
        Me.BltDtHrUsuarioAltTxt.TabIndex = 17
        '
        'ImprimirTesteChk
        '
        Me.ImprimirTesteChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirTesteChk.AutoSize = True
        Me.ImprimirTesteChk.Location = New System.Drawing.Point(306, 403)
        Me.ImprimirTesteChk.Name = "ImprimirTesteChk"
        Me.ImprimirTesteChk.Size = New System.Drawing.Size(88, 17)
        Me.ImprimirTesteChk.TabIndex = 19
        Me.ImprimirTesteChk.Text = "ImprimirTeste"
        Me.ImprimirTesteChk.UseVisualStyleBackColor = True
        '
        'EmpresaPbx
        '
        Me.EmpresaPbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaPbx.Location = New System.Drawing.Point(389, 12)
        Me.EmpresaPbx.Name = "EmpresaPbx"
        Me.EmpresaPbx.Size = New System.Drawing.Size(283, 72)
        Me.EmpresaPbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.EmpresaPbx.TabIndex = 106
        Me.EmpresaPbx.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Obs:"
        '
        'BltObsTxt
        '
        Me.BltObsTxt.Location = New System.Drawing.Point(83, 90)
        Me.BltObsTxt.MaxLength = 100
        Me.BltObsTxt.Name = "BltObsTxt"
        Me.BltObsTxt.Size = New System.Drawing.Size(300, 20)
        Me.BltObsTxt.TabIndex = 7
        '
        'ProtocoloBtn
        '
        Me.ProtocoloBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProtocoloBtn.Location = New System.Drawing.Point(400, 426)
        Me.ProtocoloBtn.Name = "ProtocoloBtn"
        Me.ProtocoloBtn.Size = New System.Drawing.Size(75, 23)
        Me.ProtocoloBtn.TabIndex = 24
        Me.ProtocoloBtn.Text = "&4-Protocolo"
        Me.ProtocoloBtn.UseVisualStyleBackColor = True
        '
        'EnvelopeBtn
        '
        Me.EnvelopeBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnvelopeBtn.Location = New System.Drawing.Point(481, 426)
        Me.EnvelopeBtn.Name = "EnvelopeBtn"
        Me.EnvelopeBtn.Size = New System.Drawing.Size(110, 23)
        Me.EnvelopeBtn.TabIndex = 25
        Me.EnvelopeBtn.Text = "&5-Envelope"
        Me.EnvelopeBtn.UseVisualStyleBackColor = True
        '
        'RemetenteChk
        '
        Me.RemetenteChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemetenteChk.AutoSize = True
        Me.RemetenteChk.Location = New System.Drawing.Point(306, 430)
        Me.RemetenteChk.Name = "RemetenteChk"
        Me.RemetenteChk.Size = New System.Drawing.Size(78, 17)
        Me.RemetenteChk.TabIndex = 23
        Me.RemetenteChk.Text = "Remetente"
        Me.RemetenteChk.UseVisualStyleBackColor = True
        '
        'FRMBLTI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.RemetenteChk)
        Me.Controls.Add(Me.EnvelopeBtn)
        Me.Controls.Add(Me.ProtocoloBtn)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.BltObsTxt)
        Me.Controls.Add(Me.EmpresaPbx)
        Me.Controls.Add(Me.ImprimirTesteChk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BltDtHrUsuarioAltTxt)
        Me.Controls.Add(Me.NovaSequenciaBtn)
        Me.Controls.Add(Me.ImprimirBtn)
        Me.Controls.Add(Me.BltBoletoFinalTxt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BltBoletoInicialTxt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BltSolicitanteTxt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Dvw)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.BltQtBoletosTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BltCcTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CldNomeTxt)
        Me.Controls.Add(Me.CldContratoTxt)
        Me.Controls.Add(Me.Label1)
        Me.MaximumSize = New System.Drawing.Size(700, 500)
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "FRMBLTI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMBLTI1 - Impressão de vouchers para empresas"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CldContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CldNomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BltCcTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BltQtBoletosTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BltSolicitanteTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BltBoletoInicialTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BltBoletoFinalTxt As System.Windows.Forms.TextBox
    Friend WithEvents ImprimirBtn As System.Windows.Forms.Button
    Friend WithEvents NovaSequenciaBtn As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BltDtHrUsuarioAltTxt As System.Windows.Forms.TextBox
    Friend WithEvents ImprimirTesteChk As System.Windows.Forms.CheckBox
    Friend WithEvents EmpresaPbx As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BltObsTxt As System.Windows.Forms.TextBox
    Friend WithEvents ProtocoloBtn As System.Windows.Forms.Button
    Friend WithEvents EnvelopeBtn As System.Windows.Forms.Button
    Friend WithEvents RemetenteChk As System.Windows.Forms.CheckBox

End Class
