<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFL1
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
        Me.DvwEletronicoCorridas = New System.Windows.Forms.DataGridView()
        Me.EletronicoBloquearBtn = New System.Windows.Forms.Button()
        Me.EletronicoLiberarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.AlterarBtn = New System.Windows.Forms.Button()
        Me.AlteracoesCbx = New System.Windows.Forms.ComboBox()
        CType(Me.DvwEletronicoCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwEletronicoCorridas
        '
        Me.DvwEletronicoCorridas.AllowUserToOrderColumns = True
        Me.DvwEletronicoCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwEletronicoCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwEletronicoCorridas.Location = New System.Drawing.Point(12, 12)
        Me.DvwEletronicoCorridas.Name = "DvwEletronicoCorridas"
        Me.DvwEletronicoCorridas.Size = New System.Drawing.Size(980, 558)
        Me.DvwEletronicoCorridas.TabIndex = 0
        '
        'EletronicoBloquearBtn
        '
        Me.EletronicoBloquearBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoBloquearBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EletronicoBloquearBtn.ForeColor = System.Drawing.Color.Red
        Me.EletronicoBloquearBtn.Location = New System.Drawing.Point(825, 576)
        Me.EletronicoBloquearBtn.Name = "EletronicoBloquearBtn"
        Me.EletronicoBloquearBtn.Size = New System.Drawing.Size(86, 23)
        Me.EletronicoBloquearBtn.TabIndex = 5
        Me.EletronicoBloquearBtn.Text = "BLOQUEAR"
        Me.EletronicoBloquearBtn.UseVisualStyleBackColor = True
        '
        'EletronicoLiberarBtn
        '
        Me.EletronicoLiberarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoLiberarBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EletronicoLiberarBtn.ForeColor = System.Drawing.Color.Green
        Me.EletronicoLiberarBtn.Location = New System.Drawing.Point(733, 576)
        Me.EletronicoLiberarBtn.Name = "EletronicoLiberarBtn"
        Me.EletronicoLiberarBtn.Size = New System.Drawing.Size(86, 23)
        Me.EletronicoLiberarBtn.TabIndex = 4
        Me.EletronicoLiberarBtn.Text = "LIBERAR"
        Me.EletronicoLiberarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(917, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 6
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 578)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(455, 20)
        Me.StatusTxt.TabIndex = 1
        '
        'AlterarBtn
        '
        Me.AlterarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlterarBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlterarBtn.ForeColor = System.Drawing.Color.Blue
        Me.AlterarBtn.Location = New System.Drawing.Point(641, 576)
        Me.AlterarBtn.Name = "AlterarBtn"
        Me.AlterarBtn.Size = New System.Drawing.Size(86, 23)
        Me.AlterarBtn.TabIndex = 3
        Me.AlterarBtn.Text = "ALTERAR"
        Me.AlterarBtn.UseVisualStyleBackColor = True
        '
        'AlteracoesCbx
        '
        Me.AlteracoesCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlteracoesCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AlteracoesCbx.FormattingEnabled = True
        Me.AlteracoesCbx.Location = New System.Drawing.Point(473, 578)
        Me.AlteracoesCbx.Name = "AlteracoesCbx"
        Me.AlteracoesCbx.Size = New System.Drawing.Size(162, 21)
        Me.AlteracoesCbx.TabIndex = 2
        '
        'FRMCRFL1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 611)
        Me.Controls.Add(Me.AlteracoesCbx)
        Me.Controls.Add(Me.AlterarBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.EletronicoBloquearBtn)
        Me.Controls.Add(Me.EletronicoLiberarBtn)
        Me.Controls.Add(Me.DvwEletronicoCorridas)
        Me.Name = "FRMCRFL1"
        Me.Text = "FRMCRFL1 - Liberar pagto QRUs"
        CType(Me.DvwEletronicoCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DvwEletronicoCorridas As DataGridView
    Friend WithEvents EletronicoBloquearBtn As Button
    Friend WithEvents EletronicoLiberarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents AlterarBtn As Button
    Friend WithEvents AlteracoesCbx As System.Windows.Forms.ComboBox
End Class
