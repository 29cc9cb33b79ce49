<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMCRFI1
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
        Me.components = New System.ComponentModel.Container()
        Me.DvwQrus = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Pgb = New System.Windows.Forms.ProgressBar()
        Me.ImportarTmr = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwQrus
        '
        Me.DvwQrus.AllowUserToOrderColumns = True
        Me.DvwQrus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQrus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQrus.Location = New System.Drawing.Point(797, 368)
        Me.DvwQrus.Name = "DvwQrus"
        Me.DvwQrus.Size = New System.Drawing.Size(75, 23)
        Me.DvwQrus.TabIndex = 0
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 428)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(779, 20)
        Me.StatusTxt.TabIndex = 2
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 6
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Pgb
        '
        Me.Pgb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pgb.Location = New System.Drawing.Point(12, 397)
        Me.Pgb.Name = "Pgb"
        Me.Pgb.Size = New System.Drawing.Size(860, 23)
        Me.Pgb.TabIndex = 1
        '
        'ImportarTmr
        '
        '
        'FRMCRFI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.Pgb)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwQrus)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "FRMCRFI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCRFI1 - Importa QRUs do AutoCab"
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DvwQrus As DataGridView
    Friend WithEvents StatusTxt As TextBox
    Friend WithEvents SairBtn As Button
    Friend WithEvents Pgb As ProgressBar
    Friend WithEvents ImportarTmr As Timer
End Class
