<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTB1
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
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ArquivoOfd = New System.Windows.Forms.OpenFileDialog()
        Me.ProcessarBtn = New System.Windows.Forms.Button()
        Me.DvwTitulos = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.BaixasTxt = New System.Windows.Forms.TextBox()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ArquivoOfd
        '
        Me.ArquivoOfd.FileName = "OpenFileDialog1"
        '
        'ProcessarBtn
        '
        Me.ProcessarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcessarBtn.Location = New System.Drawing.Point(716, 526)
        Me.ProcessarBtn.Name = "ProcessarBtn"
        Me.ProcessarBtn.Size = New System.Drawing.Size(75, 23)
        Me.ProcessarBtn.TabIndex = 1
        Me.ProcessarBtn.Text = "&1-Processar"
        Me.ProcessarBtn.UseVisualStyleBackColor = True
        '
        'DvwTitulos
        '
        Me.DvwTitulos.AllowUserToOrderColumns = True
        Me.DvwTitulos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwTitulos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwTitulos.Location = New System.Drawing.Point(12, 124)
        Me.DvwTitulos.Name = "DvwTitulos"
        Me.DvwTitulos.Size = New System.Drawing.Size(860, 396)
        Me.DvwTitulos.TabIndex = 3
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 528)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(698, 20)
        Me.StatusTxt.TabIndex = 23
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(860, 106)
        Me.DvwResumo.TabIndex = 42
        '
        'BaixasTxt
        '
        Me.BaixasTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaixasTxt.Location = New System.Drawing.Point(12, 124)
        Me.BaixasTxt.Multiline = True
        Me.BaixasTxt.Name = "BaixasTxt"
        Me.BaixasTxt.Size = New System.Drawing.Size(860, 396)
        Me.BaixasTxt.TabIndex = 43
        '
        'FRMDBTB1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.BaixasTxt)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwTitulos)
        Me.Controls.Add(Me.ProcessarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMDBTB1"
        Me.Text = "FRMDBTB1 - Processar arquivos de retorno de COBRANÇA"
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents ArquivoOfd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ProcessarBtn As System.Windows.Forms.Button
    Friend WithEvents DvwTitulos As System.Windows.Forms.DataGridView
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents BaixasTxt As System.Windows.Forms.TextBox
End Class
