<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFI8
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
    'Pode ser modificado usando o designer de formulários do Windows Form.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.ArquivoCsvOfd = New System.Windows.Forms.OpenFileDialog()
        Me.CorridasLbl = New System.Windows.Forms.Label()
        Me.CorridasTxt = New System.Windows.Forms.TextBox()
        Me.ErrosTxt = New System.Windows.Forms.TextBox()
        Me.ProcessarBtn = New System.Windows.Forms.Button()
        Me.ArquivoCsvBtn = New System.Windows.Forms.Button()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(703, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 7
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 578)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(508, 20)
        Me.StatusTxt.TabIndex = 4
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(12, 220)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(766, 350)
        Me.DvwCorridas.TabIndex = 3
        '
        'CorridasLbl
        '
        Me.CorridasLbl.AutoSize = True
        Me.CorridasLbl.BackColor = System.Drawing.Color.Yellow
        Me.CorridasLbl.Location = New System.Drawing.Point(12, 15)
        Me.CorridasLbl.Name = "CorridasLbl"
        Me.CorridasLbl.Size = New System.Drawing.Size(205, 13)
        Me.CorridasLbl.TabIndex = 0
        Me.CorridasLbl.Text = "Pagamentos recebidos (copie e cole aqui)"
        '
        'CorridasTxt
        '
        Me.CorridasTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CorridasTxt.BackColor = System.Drawing.SystemColors.Window
        Me.CorridasTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CorridasTxt.Location = New System.Drawing.Point(223, 12)
        Me.CorridasTxt.MaxLength = 1048576
        Me.CorridasTxt.Multiline = True
        Me.CorridasTxt.Name = "CorridasTxt"
        Me.CorridasTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.CorridasTxt.Size = New System.Drawing.Size(555, 20)
        Me.CorridasTxt.TabIndex = 1
        '
        'ErrosTxt
        '
        Me.ErrosTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrosTxt.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrosTxt.Location = New System.Drawing.Point(12, 38)
        Me.ErrosTxt.Multiline = True
        Me.ErrosTxt.Name = "ErrosTxt"
        Me.ErrosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ErrosTxt.Size = New System.Drawing.Size(766, 176)
        Me.ErrosTxt.TabIndex = 2
        '
        'ProcessarBtn
        '
        Me.ProcessarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcessarBtn.Location = New System.Drawing.Point(622, 576)
        Me.ProcessarBtn.Name = "ProcessarBtn"
        Me.ProcessarBtn.Size = New System.Drawing.Size(75, 23)
        Me.ProcessarBtn.TabIndex = 6
        Me.ProcessarBtn.Text = "&2-Processar"
        Me.ProcessarBtn.UseVisualStyleBackColor = True
        '
        'ArquivoCsvBtn
        '
        Me.ArquivoCsvBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArquivoCsvBtn.Location = New System.Drawing.Point(526, 576)
        Me.ArquivoCsvBtn.Name = "ArquivoCsvBtn"
        Me.ArquivoCsvBtn.Size = New System.Drawing.Size(90, 23)
        Me.ArquivoCsvBtn.TabIndex = 5
        Me.ArquivoCsvBtn.Text = "&1-Arquivo CSV"
        Me.ArquivoCsvBtn.UseVisualStyleBackColor = True
        '
        'FRMCRFI8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 611)
        Me.Controls.Add(Me.ArquivoCsvBtn)
        Me.Controls.Add(Me.ProcessarBtn)
        Me.Controls.Add(Me.CorridasLbl)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.CorridasTxt)
        Me.Controls.Add(Me.ErrosTxt)
        Me.Controls.Add(Me.DvwCorridas)
        Me.MinimumSize = New System.Drawing.Size(459, 400)
        Me.Name = "FRMCRFI8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCRFI8 - QRUs Rappi Pay"
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SairBtn As Button
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents DvwCorridas As DataGridView
    Friend WithEvents ArquivoCsvOfd As OpenFileDialog
    Friend WithEvents CorridasLbl As Label
    Friend WithEvents CorridasTxt As TextBox
    Friend WithEvents ErrosTxt As TextBox
    Friend WithEvents ProcessarBtn As Button
    Friend WithEvents ArquivoCsvBtn As Button
End Class
