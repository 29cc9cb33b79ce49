<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTB2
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PagamentoTxt = New System.Windows.Forms.TextBox()
        Me.DocumentoTxt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SacadoNomeTxt = New System.Windows.Forms.TextBox()
        Me.SacadoCodigoTxt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.VencimentoTxt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.VrDebitoTxt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.VrPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.BaixarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CtaContaCbx = New System.Windows.Forms.ComboBox()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.VencimentoDeLbl = New System.Windows.Forms.Label()
        Me.VencimentoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoAteLbl = New System.Windows.Forms.Label()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(513, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Conta"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(682, 484)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Data Pagto"
        '
        'PagamentoTxt
        '
        Me.PagamentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoTxt.Location = New System.Drawing.Point(685, 500)
        Me.PagamentoTxt.MaxLength = 10
        Me.PagamentoTxt.Name = "PagamentoTxt"
        Me.PagamentoTxt.Size = New System.Drawing.Size(75, 20)
        Me.PagamentoTxt.TabIndex = 17
        Me.PagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DocumentoTxt
        '
        Me.DocumentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocumentoTxt.Location = New System.Drawing.Point(93, 500)
        Me.DocumentoTxt.MaxLength = 8
        Me.DocumentoTxt.Name = "DocumentoTxt"
        Me.DocumentoTxt.Size = New System.Drawing.Size(75, 20)
        Me.DocumentoTxt.TabIndex = 11
        Me.DocumentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(90, 484)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Título"
        '
        'SacadoNomeTxt
        '
        Me.SacadoNomeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SacadoNomeTxt.Location = New System.Drawing.Point(255, 500)
        Me.SacadoNomeTxt.MaxLength = 100
        Me.SacadoNomeTxt.Name = "SacadoNomeTxt"
        Me.SacadoNomeTxt.Size = New System.Drawing.Size(212, 20)
        Me.SacadoNomeTxt.TabIndex = 13
        '
        'SacadoCodigoTxt
        '
        Me.SacadoCodigoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SacadoCodigoTxt.Location = New System.Drawing.Point(174, 500)
        Me.SacadoCodigoTxt.MaxLength = 6
        Me.SacadoCodigoTxt.Name = "SacadoCodigoTxt"
        Me.SacadoCodigoTxt.Size = New System.Drawing.Size(75, 20)
        Me.SacadoCodigoTxt.TabIndex = 12
        Me.SacadoCodigoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(171, 484)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Sacado"
        '
        'VencimentoTxt
        '
        Me.VencimentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoTxt.Location = New System.Drawing.Point(473, 500)
        Me.VencimentoTxt.MaxLength = 10
        Me.VencimentoTxt.Name = "VencimentoTxt"
        Me.VencimentoTxt.Size = New System.Drawing.Size(75, 20)
        Me.VencimentoTxt.TabIndex = 14
        Me.VencimentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(470, 484)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Data Vencto"
        '
        'VrDebitoTxt
        '
        Me.VrDebitoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDebitoTxt.Location = New System.Drawing.Point(554, 500)
        Me.VrDebitoTxt.MaxLength = 14
        Me.VrDebitoTxt.Name = "VrDebitoTxt"
        Me.VrDebitoTxt.Size = New System.Drawing.Size(75, 20)
        Me.VrDebitoTxt.TabIndex = 15
        Me.VrDebitoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(551, 484)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Vr.débito"
        '
        'VrPagamentoTxt
        '
        Me.VrPagamentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrPagamentoTxt.Location = New System.Drawing.Point(766, 500)
        Me.VrPagamentoTxt.MaxLength = 14
        Me.VrPagamentoTxt.Name = "VrPagamentoTxt"
        Me.VrPagamentoTxt.Size = New System.Drawing.Size(75, 20)
        Me.VrPagamentoTxt.TabIndex = 18
        Me.VrPagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(763, 484)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Vr.pagamento"
        '
        'Dvw
        '
        Me.Dvw.AllowUserToOrderColumns = True
        Me.Dvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dvw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dvw.Location = New System.Drawing.Point(12, 12)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.Size = New System.Drawing.Size(910, 469)
        Me.Dvw.TabIndex = 0
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(766, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 24
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'BaixarBtn
        '
        Me.BaixarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaixarBtn.Location = New System.Drawing.Point(847, 498)
        Me.BaixarBtn.Name = "BaixarBtn"
        Me.BaixarBtn.Size = New System.Drawing.Size(75, 23)
        Me.BaixarBtn.TabIndex = 25
        Me.BaixarBtn.Text = "&2-Baixar"
        Me.BaixarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(847, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 26
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(252, 484)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Nome"
        '
        'CtaContaCbx
        '
        Me.CtaContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtaContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CtaContaCbx.FormattingEnabled = True
        Me.CtaContaCbx.Location = New System.Drawing.Point(554, 528)
        Me.CtaContaCbx.Name = "CtaContaCbx"
        Me.CtaContaCbx.Size = New System.Drawing.Size(206, 21)
        Me.CtaContaCbx.TabIndex = 16
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(12, 500)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(75, 21)
        Me.EmpresaCbx.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 484)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Empresa"
        '
        'VencimentoDeLbl
        '
        Me.VencimentoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDeLbl.AutoSize = True
        Me.VencimentoDeLbl.Location = New System.Drawing.Point(205, 531)
        Me.VencimentoDeLbl.Name = "VencimentoDeLbl"
        Me.VencimentoDeLbl.Size = New System.Drawing.Size(44, 13)
        Me.VencimentoDeLbl.TabIndex = 19
        Me.VencimentoDeLbl.Text = "Vencto:"
        '
        'VencimentoDePkr
        '
        Me.VencimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoDePkr.Location = New System.Drawing.Point(255, 526)
        Me.VencimentoDePkr.Name = "VencimentoDePkr"
        Me.VencimentoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.VencimentoDePkr.TabIndex = 20
        '
        'VencimentoAtePkr
        '
        Me.VencimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoAtePkr.Location = New System.Drawing.Point(372, 526)
        Me.VencimentoAtePkr.Name = "VencimentoAtePkr"
        Me.VencimentoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.VencimentoAtePkr.TabIndex = 22
        '
        'VencimentoAteLbl
        '
        Me.VencimentoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAteLbl.AutoSize = True
        Me.VencimentoAteLbl.Location = New System.Drawing.Point(356, 531)
        Me.VencimentoAteLbl.Name = "VencimentoAteLbl"
        Me.VencimentoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.VencimentoAteLbl.TabIndex = 21
        Me.VencimentoAteLbl.Text = "a"
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Location = New System.Drawing.Point(12, 529)
        Me.TotalTxt.MaxLength = 8
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(156, 20)
        Me.TotalTxt.TabIndex = 27
        '
        'FRMDBTB2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 561)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.VencimentoAteLbl)
        Me.Controls.Add(Me.VencimentoAtePkr)
        Me.Controls.Add(Me.VencimentoDePkr)
        Me.Controls.Add(Me.VencimentoDeLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CtaContaCbx)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.BaixarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Controls.Add(Me.VrPagamentoTxt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.VrDebitoTxt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.VencimentoTxt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.SacadoNomeTxt)
        Me.Controls.Add(Me.SacadoCodigoTxt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DocumentoTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PagamentoTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FRMDBTB2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDBTB2 - Títulos creditados em conta"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PagamentoTxt As TextBox
    Friend WithEvents DocumentoTxt As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents SacadoNomeTxt As TextBox
    Friend WithEvents SacadoCodigoTxt As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents VencimentoTxt As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents VrDebitoTxt As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents VrPagamentoTxt As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Dvw As DataGridView
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents BaixarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents CtaContaCbx As ComboBox
    Friend WithEvents EmpresaCbx As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents VencimentoDeLbl As Label
    Friend WithEvents VencimentoDePkr As DateTimePicker
    Friend WithEvents VencimentoAtePkr As DateTimePicker
    Friend WithEvents VencimentoAteLbl As Label
    Friend WithEvents TotalTxt As TextBox
End Class
