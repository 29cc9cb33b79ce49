<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMCRFI5
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.QrusBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.GerarXmlComGetBtn = New System.Windows.Forms.Button()
        Me.DvwDiversos = New System.Windows.Forms.DataGridView()
        Me.DataDeLbl = New System.Windows.Forms.Label()
        Me.DataAteLbl = New System.Windows.Forms.Label()
        Me.DataDePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PesquisarQrusBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.XmlTxt = New System.Windows.Forms.TextBox()
        Me.DvwDatas = New System.Windows.Forms.DataGridView()
        Me.DvwContratos = New System.Windows.Forms.DataGridView()
        Me.DvwPrefixos = New System.Windows.Forms.DataGridView()
        Me.EmpresasBtn = New System.Windows.Forms.Button()
        Me.TaxistasBtn = New System.Windows.Forms.Button()
        CType(Me.DvwDiversos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDatas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPrefixos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'QrusBtn
        '
        Me.QrusBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusBtn.Location = New System.Drawing.Point(916, 576)
        Me.QrusBtn.Name = "QrusBtn"
        Me.QrusBtn.Size = New System.Drawing.Size(75, 23)
        Me.QrusBtn.TabIndex = 12
        Me.QrusBtn.Text = "&4-QRUs"
        Me.QrusBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(997, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 13
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'GerarXmlComGetBtn
        '
        Me.GerarXmlComGetBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarXmlComGetBtn.Location = New System.Drawing.Point(756, 547)
        Me.GerarXmlComGetBtn.Name = "GerarXmlComGetBtn"
        Me.GerarXmlComGetBtn.Size = New System.Drawing.Size(118, 23)
        Me.GerarXmlComGetBtn.TabIndex = 14
        Me.GerarXmlComGetBtn.Text = "Gerar XML com GET"
        Me.GerarXmlComGetBtn.UseVisualStyleBackColor = True
        Me.GerarXmlComGetBtn.Visible = False
        '
        'DvwDiversos
        '
        Me.DvwDiversos.AllowUserToOrderColumns = True
        Me.DvwDiversos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DvwDiversos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDiversos.Location = New System.Drawing.Point(268, 12)
        Me.DvwDiversos.Name = "DvwDiversos"
        Me.DvwDiversos.Size = New System.Drawing.Size(804, 558)
        Me.DvwDiversos.TabIndex = 3
        '
        'DataDeLbl
        '
        Me.DataDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDeLbl.AutoSize = True
        Me.DataDeLbl.Location = New System.Drawing.Point(273, 581)
        Me.DataDeLbl.Name = "DataDeLbl"
        Me.DataDeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DataDeLbl.TabIndex = 5
        Me.DataDeLbl.Text = "Período:"
        '
        'DataAteLbl
        '
        Me.DataAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAteLbl.AutoSize = True
        Me.DataAteLbl.Location = New System.Drawing.Point(428, 581)
        Me.DataAteLbl.Name = "DataAteLbl"
        Me.DataAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DataAteLbl.TabIndex = 7
        Me.DataAteLbl.Text = "a"
        '
        'DataDePkr
        '
        Me.DataDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataDePkr.Location = New System.Drawing.Point(327, 579)
        Me.DataDePkr.Name = "DataDePkr"
        Me.DataDePkr.Size = New System.Drawing.Size(95, 20)
        Me.DataDePkr.TabIndex = 6
        '
        'DataAtePkr
        '
        Me.DataAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataAtePkr.Location = New System.Drawing.Point(447, 579)
        Me.DataAtePkr.Name = "DataAtePkr"
        Me.DataAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.DataAtePkr.TabIndex = 8
        '
        'PesquisarQrusBtn
        '
        Me.PesquisarQrusBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarQrusBtn.Location = New System.Drawing.Point(548, 576)
        Me.PesquisarQrusBtn.Name = "PesquisarQrusBtn"
        Me.PesquisarQrusBtn.Size = New System.Drawing.Size(111, 23)
        Me.PesquisarQrusBtn.TabIndex = 9
        Me.PesquisarQrusBtn.Text = "&1-Pesquisar Qrus"
        Me.PesquisarQrusBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 578)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(250, 20)
        Me.StatusTxt.TabIndex = 4
        '
        'XmlTxt
        '
        Me.XmlTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XmlTxt.Location = New System.Drawing.Point(880, 550)
        Me.XmlTxt.Multiline = True
        Me.XmlTxt.Name = "XmlTxt"
        Me.XmlTxt.Size = New System.Drawing.Size(111, 20)
        Me.XmlTxt.TabIndex = 15
        '
        'DvwDatas
        '
        Me.DvwDatas.AllowUserToOrderColumns = True
        Me.DvwDatas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDatas.Location = New System.Drawing.Point(12, 12)
        Me.DvwDatas.Name = "DvwDatas"
        Me.DvwDatas.Size = New System.Drawing.Size(250, 182)
        Me.DvwDatas.TabIndex = 0
        '
        'DvwContratos
        '
        Me.DvwContratos.AllowUserToOrderColumns = True
        Me.DvwContratos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwContratos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContratos.Location = New System.Drawing.Point(12, 388)
        Me.DvwContratos.Name = "DvwContratos"
        Me.DvwContratos.Size = New System.Drawing.Size(250, 182)
        Me.DvwContratos.TabIndex = 2
        '
        'DvwPrefixos
        '
        Me.DvwPrefixos.AllowUserToOrderColumns = True
        Me.DvwPrefixos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPrefixos.Location = New System.Drawing.Point(12, 200)
        Me.DvwPrefixos.Name = "DvwPrefixos"
        Me.DvwPrefixos.Size = New System.Drawing.Size(250, 182)
        Me.DvwPrefixos.TabIndex = 1
        '
        'EmpresasBtn
        '
        Me.EmpresasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresasBtn.Location = New System.Drawing.Point(835, 576)
        Me.EmpresasBtn.Name = "EmpresasBtn"
        Me.EmpresasBtn.Size = New System.Drawing.Size(75, 23)
        Me.EmpresasBtn.TabIndex = 11
        Me.EmpresasBtn.Text = "&3-Empresas"
        Me.EmpresasBtn.UseVisualStyleBackColor = True
        '
        'TaxistasBtn
        '
        Me.TaxistasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxistasBtn.Location = New System.Drawing.Point(754, 576)
        Me.TaxistasBtn.Name = "TaxistasBtn"
        Me.TaxistasBtn.Size = New System.Drawing.Size(75, 23)
        Me.TaxistasBtn.TabIndex = 10
        Me.TaxistasBtn.Text = "&2-Taxistas"
        Me.TaxistasBtn.UseVisualStyleBackColor = True
        '
        'FRMCRFI5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1084, 611)
        Me.Controls.Add(Me.TaxistasBtn)
        Me.Controls.Add(Me.EmpresasBtn)
        Me.Controls.Add(Me.DvwPrefixos)
        Me.Controls.Add(Me.DvwContratos)
        Me.Controls.Add(Me.DvwDatas)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.PesquisarQrusBtn)
        Me.Controls.Add(Me.DataAtePkr)
        Me.Controls.Add(Me.DataDePkr)
        Me.Controls.Add(Me.DataAteLbl)
        Me.Controls.Add(Me.DataDeLbl)
        Me.Controls.Add(Me.DvwDiversos)
        Me.Controls.Add(Me.GerarXmlComGetBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.QrusBtn)
        Me.Controls.Add(Me.XmlTxt)
        Me.Name = "FRMCRFI5"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCRFI5 - Taxi Machine / Importação"
        CType(Me.DvwDiversos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDatas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPrefixos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QrusBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents GerarXmlComGetBtn As System.Windows.Forms.Button
    Friend WithEvents DvwDiversos As System.Windows.Forms.DataGridView
    Friend WithEvents DataDeLbl As System.Windows.Forms.Label
    Friend WithEvents DataAteLbl As System.Windows.Forms.Label
    Friend WithEvents DataDePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataAtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents PesquisarQrusBtn As System.Windows.Forms.Button
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents XmlTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwDatas As System.Windows.Forms.DataGridView
    Friend WithEvents DvwContratos As System.Windows.Forms.DataGridView
    Friend WithEvents DvwPrefixos As System.Windows.Forms.DataGridView
    Friend WithEvents EmpresasBtn As System.Windows.Forms.Button
    Friend WithEvents TaxistasBtn As System.Windows.Forms.Button
End Class
