<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCRFC3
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
        Me.ContratoLbl = New System.Windows.Forms.Label()
        Me.ContratoTxt = New System.Windows.Forms.TextBox()
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContratoLbl
        '
        Me.ContratoLbl.AutoSize = True
        Me.ContratoLbl.Location = New System.Drawing.Point(12, 15)
        Me.ContratoLbl.Name = "ContratoLbl"
        Me.ContratoLbl.Size = New System.Drawing.Size(47, 13)
        Me.ContratoLbl.TabIndex = 0
        Me.ContratoLbl.Text = "Contrato"
        '
        'ContratoTxt
        '
        Me.ContratoTxt.Location = New System.Drawing.Point(65, 12)
        Me.ContratoTxt.Name = "ContratoTxt"
        Me.ContratoTxt.Size = New System.Drawing.Size(70, 20)
        Me.ContratoTxt.TabIndex = 1
        '
        'DeLbl
        '
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(145, 15)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(63, 13)
        Me.DeLbl.TabIndex = 2
        Me.DeLbl.Text = "Faturas de"
        '
        'DePkr
        '
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DePkr.Location = New System.Drawing.Point(214, 12)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(95, 20)
        Me.DePkr.TabIndex = 3
        '
        'AteLbl
        '
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(319, 15)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(23, 13)
        Me.AteLbl.TabIndex = 4
        Me.AteLbl.Text = "até"
        '
        'AtePkr
        '
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.AtePkr.Location = New System.Drawing.Point(348, 12)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(95, 20)
        Me.AtePkr.TabIndex = 5
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(460, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 6
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(570, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 7
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'TotalTxt
        '
        Me.TotalTxt.Location = New System.Drawing.Point(660, 12)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.ReadOnly = True
        Me.TotalTxt.Size = New System.Drawing.Size(228, 20)
        Me.TotalTxt.TabIndex = 8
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
        Me.Dvw.TabIndex = 9
        '
        'FRMCRFC3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.ContratoLbl)
        Me.Controls.Add(Me.ContratoTxt)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMCRFC3"
        Me.Text = "FRMCRFC3 - SENAC - boletos faturados"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ContratoLbl As System.Windows.Forms.Label
    Friend WithEvents ContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents DeLbl As System.Windows.Forms.Label
    Friend WithEvents DePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AteLbl As System.Windows.Forms.Label
    Friend WithEvents AtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents TotalTxt As System.Windows.Forms.TextBox
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
