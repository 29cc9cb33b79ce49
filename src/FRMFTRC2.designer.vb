<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMFTRC2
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
        Me.DvwFaturas = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.DbtSituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.PreviasCbx = New System.Windows.Forms.ComboBox()
        CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwFaturas
        '
        Me.DvwFaturas.AllowUserToOrderColumns = True
        Me.DvwFaturas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwFaturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFaturas.Location = New System.Drawing.Point(12, 12)
        Me.DvwFaturas.Name = "Dvw"
        Me.DvwFaturas.Size = New System.Drawing.Size(860, 408)
        Me.DvwFaturas.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(107, 431)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Empresa:"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(164, 428)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(89, 21)
        Me.EmpresaCbx.TabIndex = 3
        '
        'DbtSituacaoCbx
        '
        Me.DbtSituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DbtSituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DbtSituacaoCbx.FormattingEnabled = True
        Me.DbtSituacaoCbx.Location = New System.Drawing.Point(317, 428)
        Me.DbtSituacaoCbx.Name = "DbtSituacaoCbx"
        Me.DbtSituacaoCbx.Size = New System.Drawing.Size(89, 21)
        Me.DbtSituacaoCbx.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(259, 431)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Situação:"
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 426)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 11
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(716, 426)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 10
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'DeLbl
        '
        Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(412, 431)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(69, 13)
        Me.DeLbl.TabIndex = 6
        Me.DeLbl.Text = "Faturamento:"
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(611, 429)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(99, 20)
        Me.AtePkr.TabIndex = 9
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(487, 429)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(99, 20)
        Me.DePkr.TabIndex = 7
        '
        'AteLbl
        '
        Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(592, 431)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(13, 13)
        Me.AteLbl.TabIndex = 8
        Me.AteLbl.Text = "a"
        '
        'PreviasCbx
        '
        Me.PreviasCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviasCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PreviasCbx.FormattingEnabled = True
        Me.PreviasCbx.Location = New System.Drawing.Point(12, 428)
        Me.PreviasCbx.Name = "PreviasCbx"
        Me.PreviasCbx.Size = New System.Drawing.Size(89, 21)
        Me.PreviasCbx.TabIndex = 1
        '
        'FRMFTRC2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.PreviasCbx)
        Me.Controls.Add(Me.DbtSituacaoCbx)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DvwFaturas)
        Me.Name = "FRMFTRC2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMFTRC2 - Consulta faturas"
        CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DvwFaturas As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DbtSituacaoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents DeLbl As System.Windows.Forms.Label
    Friend WithEvents AtePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents DePkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents AteLbl As System.Windows.Forms.Label
    Friend WithEvents PreviasCbx As System.Windows.Forms.ComboBox
End Class
