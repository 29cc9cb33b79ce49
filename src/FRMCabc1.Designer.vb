<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMCABC1
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.DvwRegistros = New System.Windows.Forms.DataGridView()
        Me.TabelaCbx = New System.Windows.Forms.ComboBox()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        CType(Me.DvwRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 3
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(716, 426)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 2
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'DvwRegistros
        '
        Me.DvwRegistros.AllowUserToOrderColumns = True
        Me.DvwRegistros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRegistros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRegistros.Location = New System.Drawing.Point(12, 12)
        Me.DvwRegistros.Name = "DvwRegistros"
        Me.DvwRegistros.Size = New System.Drawing.Size(860, 408)
        Me.DvwRegistros.TabIndex = 0
        '
        'TabelaCbx
        '
        Me.TabelaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabelaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabelaCbx.FormattingEnabled = True
        Me.TabelaCbx.Location = New System.Drawing.Point(589, 428)
        Me.TabelaCbx.Name = "TabelaCbx"
        Me.TabelaCbx.Size = New System.Drawing.Size(121, 21)
        Me.TabelaCbx.TabIndex = 1
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 429)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(571, 20)
        Me.StatusTxt.TabIndex = 4
        '
        'FRMCABC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.TabelaCbx)
        Me.Controls.Add(Me.DvwRegistros)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "FRMCABC1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCABC1 - Consulta dados do AutoCab"
        CType(Me.DvwRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents DvwRegistros As DataGridView
    Friend WithEvents TabelaCbx As ComboBox
    Friend WithEvents StatusTxt As TextBox
End Class
