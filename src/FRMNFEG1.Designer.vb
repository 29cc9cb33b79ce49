<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMNFEG1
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
        Me.SituacaoLbl = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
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
        'SituacaoLbl
        '
        Me.SituacaoLbl.AutoSize = True
        Me.SituacaoLbl.Location = New System.Drawing.Point(206, 15)
        Me.SituacaoLbl.Name = "SituacaoLbl"
        Me.SituacaoLbl.Size = New System.Drawing.Size(15, 13)
        Me.SituacaoLbl.TabIndex = 2
        Me.SituacaoLbl.Text = "NF"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(227, 12)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(90, 21)
        Me.SituacaoCbx.TabIndex = 3
        '
        'DeLbl
        '
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(327, 15)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(63, 13)
        Me.DeLbl.TabIndex = 4
        Me.DeLbl.Text = "Faturas de"
        '
        'DePkr
        '
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DePkr.Location = New System.Drawing.Point(396, 12)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(95, 20)
        Me.DePkr.TabIndex = 5
        '
        'AteLbl
        '
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(501, 15)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(23, 13)
        Me.AteLbl.TabIndex = 6
        Me.AteLbl.Text = "até"
        '
        'AtePkr
        '
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.AtePkr.Location = New System.Drawing.Point(530, 12)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(95, 20)
        Me.AtePkr.TabIndex = 7
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(640, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 8
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(750, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 9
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
        Me.Dvw.Location = New System.Drawing.Point(12, 45)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(876, 443)
        Me.Dvw.TabIndex = 10
        '
        'FRMNFEG1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.SituacaoLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMNFEG1"
        Me.Text = "FRMNFEG1 - NF Eletrônica"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EmpresaLbl As System.Windows.Forms.Label
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents SituacaoLbl As System.Windows.Forms.Label
    Friend WithEvents SituacaoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DeLbl As System.Windows.Forms.Label
    Friend WithEvents DePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AteLbl As System.Windows.Forms.Label
    Friend WithEvents AtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
