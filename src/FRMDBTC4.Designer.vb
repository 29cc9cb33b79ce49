<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDBTC4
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
        Me.DvwDdb = New System.Windows.Forms.DataGridView()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DataDeLbl = New System.Windows.Forms.Label()
        Me.DataDePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataAteLbl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PrefixosTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DvwPgt = New System.Windows.Forms.DataGridView()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.DvwDdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPgt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwDdb
        '
        Me.DvwDdb.AllowUserToOrderColumns = True
        Me.DvwDdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDdb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDdb.Location = New System.Drawing.Point(797, 468)
        Me.DvwDdb.Name = "DvwDdb"
        Me.DvwDdb.Size = New System.Drawing.Size(75, 23)
        Me.DvwDdb.TabIndex = 1
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(716, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 11
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 12
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DataDeLbl
        '
        Me.DataDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDeLbl.AutoSize = True
        Me.DataDeLbl.Location = New System.Drawing.Point(12, 531)
        Me.DataDeLbl.Name = "DataDeLbl"
        Me.DataDeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DataDeLbl.TabIndex = 3
        Me.DataDeLbl.Text = "Período:"
        '
        'DataDePkr
        '
        Me.DataDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDePkr.CustomFormat = "MM/yyyy"
        Me.DataDePkr.Enabled = False
        Me.DataDePkr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DataDePkr.Location = New System.Drawing.Point(66, 529)
        Me.DataDePkr.Name = "DataDePkr"
        Me.DataDePkr.ShowUpDown = True
        Me.DataDePkr.Size = New System.Drawing.Size(70, 20)
        Me.DataDePkr.TabIndex = 4
        '
        'DataAtePkr
        '
        Me.DataAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAtePkr.CustomFormat = "MM/yyyy"
        Me.DataAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DataAtePkr.Location = New System.Drawing.Point(161, 529)
        Me.DataAtePkr.Name = "DataAtePkr"
        Me.DataAtePkr.ShowUpDown = True
        Me.DataAtePkr.Size = New System.Drawing.Size(70, 20)
        Me.DataAtePkr.TabIndex = 6
        '
        'DataAteLbl
        '
        Me.DataAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAteLbl.AutoSize = True
        Me.DataAteLbl.Location = New System.Drawing.Point(142, 531)
        Me.DataAteLbl.Name = "DataAteLbl"
        Me.DataAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DataAteLbl.TabIndex = 5
        Me.DataAteLbl.Text = "a"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(386, 531)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Prefixo(s):"
        '
        'PrefixosTxt
        '
        Me.PrefixosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixosTxt.Location = New System.Drawing.Point(445, 528)
        Me.PrefixosTxt.Name = "PrefixosTxt"
        Me.PrefixosTxt.Size = New System.Drawing.Size(265, 20)
        Me.PrefixosTxt.TabIndex = 10
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(295, 528)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(85, 21)
        Me.SituacaoCbx.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(237, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Situação:"
        '
        'DvwPgt
        '
        Me.DvwPgt.AllowUserToOrderColumns = True
        Me.DvwPgt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPgt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPgt.Location = New System.Drawing.Point(797, 497)
        Me.DvwPgt.Name = "DvwPgt"
        Me.DvwPgt.Size = New System.Drawing.Size(75, 23)
        Me.DvwPgt.TabIndex = 2
        '
        'Dvw
        '
        Me.Dvw.AllowUserToOrderColumns = True
        Me.Dvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dvw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dvw.Location = New System.Drawing.Point(15, 12)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.Size = New System.Drawing.Size(857, 508)
        Me.Dvw.TabIndex = 0
        '
        'FRMDBTC4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.DvwPgt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.PrefixosTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DataAteLbl)
        Me.Controls.Add(Me.DataAtePkr)
        Me.Controls.Add(Me.DataDePkr)
        Me.Controls.Add(Me.DataDeLbl)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DvwDdb)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMDBTC4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDBTC4 - Consulta mensalidades"
        CType(Me.DvwDdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPgt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DvwDdb As DataGridView
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents DataDeLbl As Label
    Friend WithEvents DataDePkr As DateTimePicker
    Friend WithEvents DataAtePkr As DateTimePicker
    Friend WithEvents DataAteLbl As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents PrefixosTxt As TextBox
    Friend WithEvents SituacaoCbx As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DvwPgt As DataGridView
    Friend WithEvents Dvw As DataGridView
End Class
