<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMBLTI2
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MtrPrefixoTxt = New System.Windows.Forms.TextBox()
        Me.MtrNomeTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BltQtBoletosTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MtrMatriculaTxt = New System.Windows.Forms.TextBox()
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MtrPlacaTxt = New System.Windows.Forms.TextBox()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Prefixo:"
        '
        'MtrPrefixoTxt
        '
        Me.MtrPrefixoTxt.Location = New System.Drawing.Point(83, 12)
        Me.MtrPrefixoTxt.MaxLength = 4
        Me.MtrPrefixoTxt.Name = "MtrPrefixoTxt"
        Me.MtrPrefixoTxt.Size = New System.Drawing.Size(80, 20)
        Me.MtrPrefixoTxt.TabIndex = 1
        '
        'MtrNomeTxt
        '
        Me.MtrNomeTxt.Location = New System.Drawing.Point(83, 38)
        Me.MtrNomeTxt.MaxLength = 100
        Me.MtrNomeTxt.Name = "MtrNomeTxt"
        Me.MtrNomeTxt.Size = New System.Drawing.Size(311, 20)
        Me.MtrNomeTxt.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Nome:"
        '
        'BltQtBoletosTxt
        '
        Me.BltQtBoletosTxt.Location = New System.Drawing.Point(83, 64)
        Me.BltQtBoletosTxt.MaxLength = 4
        Me.BltQtBoletosTxt.Name = "BltQtBoletosTxt"
        Me.BltQtBoletosTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltQtBoletosTxt.TabIndex = 9
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(319, 426)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 102
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(597, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 105
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Dvw
        '
        Me.Dvw.AllowUserToOrderColumns = True
        Me.Dvw.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dvw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dvw.Location = New System.Drawing.Point(12, 116)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.Size = New System.Drawing.Size(660, 304)
        Me.Dvw.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Qt.boletos:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(169, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Matrícula:"
        '
        'MtrMatriculaTxt
        '
        Me.MtrMatriculaTxt.Location = New System.Drawing.Point(230, 12)
        Me.MtrMatriculaTxt.MaxLength = 6
        Me.MtrMatriculaTxt.Name = "MtrMatriculaTxt"
        Me.MtrMatriculaTxt.Size = New System.Drawing.Size(46, 20)
        Me.MtrMatriculaTxt.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Numeração:"
        '
        'BltBoletoInicialTxt
        '
        Me.BltBoletoInicialTxt.Location = New System.Drawing.Point(83, 90)
        Me.BltBoletoInicialTxt.MaxLength = 14
        Me.BltBoletoInicialTxt.Name = "BltBoletoInicialTxt"
        Me.BltBoletoInicialTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltBoletoInicialTxt.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(169, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "a"
        '
        'BltBoletoFinalTxt
        '
        Me.BltBoletoFinalTxt.Location = New System.Drawing.Point(188, 90)
        Me.BltBoletoFinalTxt.MaxLength = 14
        Me.BltBoletoFinalTxt.Name = "BltBoletoFinalTxt"
        Me.BltBoletoFinalTxt.Size = New System.Drawing.Size(80, 20)
        Me.BltBoletoFinalTxt.TabIndex = 13
        '
        'ImprimirBtn
        '
        Me.ImprimirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBtn.Location = New System.Drawing.Point(516, 426)
        Me.ImprimirBtn.Name = "ImprimirBtn"
        Me.ImprimirBtn.Size = New System.Drawing.Size(75, 23)
        Me.ImprimirBtn.TabIndex = 104
        Me.ImprimirBtn.Text = "&3-Imprimir"
        Me.ImprimirBtn.UseVisualStyleBackColor = True
        '
        'NovaSequenciaBtn
        '
        Me.NovaSequenciaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NovaSequenciaBtn.Location = New System.Drawing.Point(400, 426)
        Me.NovaSequenciaBtn.Name = "NovaSequenciaBtn"
        Me.NovaSequenciaBtn.Size = New System.Drawing.Size(110, 23)
        Me.NovaSequenciaBtn.TabIndex = 103
        Me.NovaSequenciaBtn.Text = "&2-Nova sequência"
        Me.NovaSequenciaBtn.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(384, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Impresso em/por:"
        '
        'BltDtHrUsuarioAltTxt
        '
        Me.BltDtHrUsuarioAltTxt.Location = New System.Drawing.Point(479, 90)
        Me.BltDtHrUsuarioAltTxt.MaxLength = 25
        Me.BltDtHrUsuarioAltTxt.Name = "BltDtHrUsuarioAltTxt"
        Me.BltDtHrUsuarioAltTxt.Size = New System.Drawing.Size(193, 20)
        Me.BltDtHrUsuarioAltTxt.TabIndex = 16
        '
        'ImprimirTesteChk
        '
        Me.ImprimirTesteChk.AutoSize = True
        Me.ImprimirTesteChk.Location = New System.Drawing.Point(226, 430)
        Me.ImprimirTesteChk.Name = "ImprimirTesteChk"
        Me.ImprimirTesteChk.Size = New System.Drawing.Size(87, 17)
        Me.ImprimirTesteChk.TabIndex = 101
        Me.ImprimirTesteChk.Text = "Imprimir &teste"
        Me.ImprimirTesteChk.UseVisualStyleBackColor = True
        '
        'EmpresaPbx
        '
        Me.EmpresaPbx.Location = New System.Drawing.Point(479, 12)
        Me.EmpresaPbx.Name = "EmpresaPbx"
        Me.EmpresaPbx.Size = New System.Drawing.Size(193, 72)
        Me.EmpresaPbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.EmpresaPbx.TabIndex = 106
        Me.EmpresaPbx.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(282, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 108
        Me.Label3.Text = "Placa:"
        '
        'MtrPlacaTxt
        '
        Me.MtrPlacaTxt.Location = New System.Drawing.Point(325, 12)
        Me.MtrPlacaTxt.MaxLength = 6
        Me.MtrPlacaTxt.Name = "MtrPlacaTxt"
        Me.MtrPlacaTxt.Size = New System.Drawing.Size(70, 20)
        Me.MtrPlacaTxt.TabIndex = 107
        '
        'FRMBLTI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 461)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MtrPlacaTxt)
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
        Me.Controls.Add(Me.MtrMatriculaTxt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Dvw)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.BltQtBoletosTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MtrNomeTxt)
        Me.Controls.Add(Me.MtrPrefixoTxt)
        Me.Controls.Add(Me.Label1)
        Me.MaximumSize = New System.Drawing.Size(700, 500)
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "FRMBLTI2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMBLTI2 - Impressão de boletos para motoristas"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MtrPrefixoTxt As System.Windows.Forms.TextBox
    Friend WithEvents MtrNomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BltQtBoletosTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MtrMatriculaTxt As System.Windows.Forms.TextBox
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MtrPlacaTxt As System.Windows.Forms.TextBox
End Class
