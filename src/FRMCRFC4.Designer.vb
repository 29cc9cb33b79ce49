<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFC4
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
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwDias = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DeLbl
        '
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(12, 15)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(21, 13)
        Me.DeLbl.TabIndex = 0
        Me.DeLbl.Text = "De"
        '
        'DePkr
        '
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DePkr.Location = New System.Drawing.Point(39, 12)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(95, 20)
        Me.DePkr.TabIndex = 1
        '
        'AteLbl
        '
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(144, 15)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(23, 13)
        Me.AteLbl.TabIndex = 2
        Me.AteLbl.Text = "Até"
        '
        'AtePkr
        '
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.AtePkr.Location = New System.Drawing.Point(173, 12)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(95, 20)
        Me.AtePkr.TabIndex = 3
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(285, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 4
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(395, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 5
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToAddRows = False
        Me.DvwResumo.AllowUserToDeleteRows = False
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 45)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.ReadOnly = True
        Me.DvwResumo.Size = New System.Drawing.Size(300, 443)
        Me.DvwResumo.TabIndex = 6
        '
        'DvwDias
        '
        Me.DvwDias.AllowUserToAddRows = False
        Me.DvwDias.AllowUserToDeleteRows = False
        Me.DvwDias.AllowUserToOrderColumns = True
        Me.DvwDias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDias.Location = New System.Drawing.Point(322, 45)
        Me.DvwDias.Name = "DvwDias"
        Me.DvwDias.ReadOnly = True
        Me.DvwDias.Size = New System.Drawing.Size(466, 443)
        Me.DvwDias.TabIndex = 7
        '
        'FRMCRFC4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.DvwDias)
        Me.Name = "FRMCRFC4"
        Me.Text = "FRMCRFC4 - Estatística de digitação"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DeLbl As System.Windows.Forms.Label
    Friend WithEvents DePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AteLbl As System.Windows.Forms.Label
    Friend WithEvents AtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents DvwResumo As System.Windows.Forms.DataGridView
    Friend WithEvents DvwDias As System.Windows.Forms.DataGridView
End Class
