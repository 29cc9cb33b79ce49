<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLDPP2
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button
        Me.Ofd = New System.Windows.Forms.OpenFileDialog
        Me.VerificarArquivosBtn = New System.Windows.Forms.Button
        Me.DvwPagamentos = New System.Windows.Forms.DataGridView
        Me.StatusTxt = New System.Windows.Forms.TextBox
        Me.PagamentosTxt = New System.Windows.Forms.TextBox
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 0
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Ofd
        '
        Me.Ofd.FileName = "OpenFileDialog1"
        '
        'VerificarArquivosBtn
        '
        Me.VerificarArquivosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VerificarArquivosBtn.Location = New System.Drawing.Point(681, 526)
        Me.VerificarArquivosBtn.Name = "VerificarArquivosBtn"
        Me.VerificarArquivosBtn.Size = New System.Drawing.Size(110, 23)
        Me.VerificarArquivosBtn.TabIndex = 1
        Me.VerificarArquivosBtn.Text = "&1-Verificar arquivos"
        Me.VerificarArquivosBtn.UseVisualStyleBackColor = True
        '
        'DvwPagamentos
        '
        Me.DvwPagamentos.AllowUserToOrderColumns = True
        Me.DvwPagamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPagamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPagamentos.Location = New System.Drawing.Point(12, 12)
        Me.DvwPagamentos.Name = "DvwPagamentos"
        Me.DvwPagamentos.Size = New System.Drawing.Size(860, 508)
        Me.DvwPagamentos.TabIndex = 3
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 528)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(663, 20)
        Me.StatusTxt.TabIndex = 23
        '
        'PagamentosTxt
        '
        Me.PagamentosTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentosTxt.Location = New System.Drawing.Point(12, 12)
        Me.PagamentosTxt.Multiline = True
        Me.PagamentosTxt.Name = "PagamentosTxt"
        Me.PagamentosTxt.Size = New System.Drawing.Size(75, 23)
        Me.PagamentosTxt.TabIndex = 43
        '
        'FRMLDPP2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.PagamentosTxt)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwPagamentos)
        Me.Controls.Add(Me.VerificarArquivosBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMLDPP2"
        Me.Text = "FRMLDPP2 - Processar RETORNO"
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents VerificarArquivosBtn As System.Windows.Forms.Button
    Friend WithEvents DvwPagamentos As System.Windows.Forms.DataGridView
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents PagamentosTxt As System.Windows.Forms.TextBox
End Class
