<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMNFEC1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        Me.ArquivoNfsPrefeituraBtn = New System.Windows.Forms.Button()
        Me.ArquivoOfd = New System.Windows.Forms.OpenFileDialog()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwContratos = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(748, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(124, 23)
        Me.SairBtn.TabIndex = 11
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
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
        Me.Dvw.Size = New System.Drawing.Size(860, 558)
        Me.Dvw.TabIndex = 0
        '
        'ArquivoNfsPrefeituraBtn
        '
        Me.ArquivoNfsPrefeituraBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArquivoNfsPrefeituraBtn.Location = New System.Drawing.Point(564, 576)
        Me.ArquivoNfsPrefeituraBtn.Name = "ArquivoNfsPrefeituraBtn"
        Me.ArquivoNfsPrefeituraBtn.Size = New System.Drawing.Size(178, 23)
        Me.ArquivoNfsPrefeituraBtn.TabIndex = 12
        Me.ArquivoNfsPrefeituraBtn.Text = "&1-Arquivo NFs prefeitura"
        Me.ArquivoNfsPrefeituraBtn.UseVisualStyleBackColor = True
        '
        'ArquivoOfd
        '
        Me.ArquivoOfd.FileName = "OpenFileDialog1"
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 578)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(546, 20)
        Me.StatusTxt.TabIndex = 14
        '
        'DvwContratos
        '
        Me.DvwContratos.AllowUserToOrderColumns = True
        Me.DvwContratos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContratos.Location = New System.Drawing.Point(748, 547)
        Me.DvwContratos.Name = "DvwContratos"
        Me.DvwContratos.Size = New System.Drawing.Size(124, 23)
        Me.DvwContratos.TabIndex = 15
        Me.DvwContratos.Visible = False
        '
        'FRMNFEC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 611)
        Me.Controls.Add(Me.DvwContratos)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.ArquivoNfsPrefeituraBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Controls.Add(Me.SairBtn)
        Me.MinimumSize = New System.Drawing.Size(900, 650)
        Me.Name = "FRMNFEC1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMNFEG1 - Geração de NFs Eletrônicas"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
    Friend WithEvents ArquivoNfsPrefeituraBtn As System.Windows.Forms.Button
    Friend WithEvents ArquivoOfd As OpenFileDialog
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents DvwContratos As DataGridView
End Class
