<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMMTRI2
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
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ArquivoTxt = New System.Windows.Forms.TextBox()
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
        Me.ArquivoBtn.Text = "&1-Arquivo"
        Me.ArquivoBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(142, 10)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 1
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(252, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 2
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'ArquivoTxt
        '
        Me.ArquivoTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArquivoTxt.Location = New System.Drawing.Point(342, 12)
        Me.ArquivoTxt.Name = "ArquivoTxt"
        Me.ArquivoTxt.ReadOnly = True
        Me.ArquivoTxt.Size = New System.Drawing.Size(546, 20)
        Me.ArquivoTxt.TabIndex = 3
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
        Me.Dvw.TabIndex = 4
        '
        'FRMMTRI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.ArquivoBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ArquivoTxt)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMMTRI2"
        Me.Text = "FRMMTRI2 - Incluir/alterar"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ArquivoBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents ArquivoTxt As System.Windows.Forms.TextBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
