<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFI4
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
        Me.ArquivoBtn = New System.Windows.Forms.Button()
        Me.ArquivoTxt = New System.Windows.Forms.TextBox()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.FormasPagtoLbl = New System.Windows.Forms.Label()
        Me.FormasPagtoLbx = New System.Windows.Forms.ListBox()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ArquivoBtn
        '
        Me.ArquivoBtn.Location = New System.Drawing.Point(12, 10)
        Me.ArquivoBtn.Name = "ArquivoBtn"
        Me.ArquivoBtn.Size = New System.Drawing.Size(120, 25)
        Me.ArquivoBtn.TabIndex = 0
        Me.ArquivoBtn.Text = "&1-Arquivo DBF"
        Me.ArquivoBtn.UseVisualStyleBackColor = True
        '
        'ArquivoTxt
        '
        Me.ArquivoTxt.Location = New System.Drawing.Point(142, 12)
        Me.ArquivoTxt.Name = "ArquivoTxt"
        Me.ArquivoTxt.ReadOnly = True
        Me.ArquivoTxt.Size = New System.Drawing.Size(500, 20)
        Me.ArquivoTxt.TabIndex = 1
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(652, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 2
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'FormasPagtoLbl
        '
        Me.FormasPagtoLbl.AutoSize = True
        Me.FormasPagtoLbl.Location = New System.Drawing.Point(12, 45)
        Me.FormasPagtoLbl.Name = "FormasPagtoLbl"
        Me.FormasPagtoLbl.Size = New System.Drawing.Size(110, 13)
        Me.FormasPagtoLbl.TabIndex = 3
        Me.FormasPagtoLbl.Text = "Formas de pagamento"
        '
        'FormasPagtoLbx
        '
        Me.FormasPagtoLbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FormasPagtoLbx.FormattingEnabled = True
        Me.FormasPagtoLbx.Location = New System.Drawing.Point(12, 62)
        Me.FormasPagtoLbx.Name = "FormasPagtoLbx"
        Me.FormasPagtoLbx.Size = New System.Drawing.Size(160, 420)
        Me.FormasPagtoLbx.TabIndex = 4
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
        Me.Dvw.Location = New System.Drawing.Point(182, 45)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(706, 443)
        Me.Dvw.TabIndex = 5
        '
        'FRMCRFI4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.ArquivoBtn)
        Me.Controls.Add(Me.ArquivoTxt)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.FormasPagtoLbl)
        Me.Controls.Add(Me.FormasPagtoLbx)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMCRFI4"
        Me.Text = "FRMCRFI4 - QRUs Original"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ArquivoBtn As System.Windows.Forms.Button
    Friend WithEvents ArquivoTxt As System.Windows.Forms.TextBox
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents FormasPagtoLbl As System.Windows.Forms.Label
    Friend WithEvents FormasPagtoLbx As System.Windows.Forms.ListBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
