<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLDPI2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMLDPI2))
        Me.CpfCnpjLbl = New System.Windows.Forms.Label()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.VencimentoTxt = New System.Windows.Forms.TextBox()
        Me.CodigoReceitaTxt = New System.Windows.Forms.TextBox()
        Me.CompetenciaPkr = New System.Windows.Forms.DateTimePicker()
        Me.IdentificadorTxt = New System.Windows.Forms.TextBox()
        Me.VrPrincipalTxt = New System.Windows.Forms.TextBox()
        Me.VrOutrosTxt = New System.Windows.Forms.TextBox()
        Me.VrMultaTxt = New System.Windows.Forms.TextBox()
        Me.VrTotalTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdLbl = New System.Windows.Forms.Label()
        Me.ContaIdNomeTxt = New System.Windows.Forms.TextBox()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.GpsPbx = New System.Windows.Forms.PictureBox()
        Me.HtrNomeTxt = New System.Windows.Forms.TextBox()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        CType(Me.GpsPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CpfCnpjLbl
        '
        Me.CpfCnpjLbl.AutoSize = True
        Me.CpfCnpjLbl.Location = New System.Drawing.Point(12, 115)
        Me.CpfCnpjLbl.Name = "CpfCnpjLbl"
        Me.CpfCnpjLbl.Size = New System.Drawing.Size(37, 13)
        Me.CpfCnpjLbl.TabIndex = 0
        Me.CpfCnpjLbl.Text = "CNPJ:"
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(55, 112)
        Me.CpfCnpjTxt.MaxLength = 18
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(106, 20)
        Me.CpfCnpjTxt.TabIndex = 1
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(55, 138)
        Me.NomeTxt.MaxLength = 100
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(320, 20)
        Me.NomeTxt.TabIndex = 3
        '
        'VencimentoTxt
        '
        Me.VencimentoTxt.Location = New System.Drawing.Point(91, 187)
        Me.VencimentoTxt.MaxLength = 10
        Me.VencimentoTxt.Name = "VencimentoTxt"
        Me.VencimentoTxt.Size = New System.Drawing.Size(70, 20)
        Me.VencimentoTxt.TabIndex = 4
        '
        'CodigoReceitaTxt
        '
        Me.CodigoReceitaTxt.Location = New System.Drawing.Point(550, 12)
        Me.CodigoReceitaTxt.MaxLength = 4
        Me.CodigoReceitaTxt.Name = "CodigoReceitaTxt"
        Me.CodigoReceitaTxt.Size = New System.Drawing.Size(40, 20)
        Me.CodigoReceitaTxt.TabIndex = 5
        Me.CodigoReceitaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CompetenciaPkr
        '
        Me.CompetenciaPkr.CustomFormat = "MM/yyyy"
        Me.CompetenciaPkr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CompetenciaPkr.Location = New System.Drawing.Point(550, 40)
        Me.CompetenciaPkr.Name = "CompetenciaPkr"
        Me.CompetenciaPkr.Size = New System.Drawing.Size(80, 20)
        Me.CompetenciaPkr.TabIndex = 7
        '
        'IdentificadorTxt
        '
        Me.IdentificadorTxt.Location = New System.Drawing.Point(550, 66)
        Me.IdentificadorTxt.MaxLength = 14
        Me.IdentificadorTxt.Name = "IdentificadorTxt"
        Me.IdentificadorTxt.Size = New System.Drawing.Size(100, 20)
        Me.IdentificadorTxt.TabIndex = 8
        Me.IdentificadorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrPrincipalTxt
        '
        Me.VrPrincipalTxt.Location = New System.Drawing.Point(550, 112)
        Me.VrPrincipalTxt.MaxLength = 14
        Me.VrPrincipalTxt.Name = "VrPrincipalTxt"
        Me.VrPrincipalTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrPrincipalTxt.TabIndex = 9
        Me.VrPrincipalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrOutrosTxt
        '
        Me.VrOutrosTxt.Location = New System.Drawing.Point(550, 244)
        Me.VrOutrosTxt.MaxLength = 14
        Me.VrOutrosTxt.Name = "VrOutrosTxt"
        Me.VrOutrosTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrOutrosTxt.TabIndex = 10
        Me.VrOutrosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrMultaTxt
        '
        Me.VrMultaTxt.Location = New System.Drawing.Point(550, 271)
        Me.VrMultaTxt.MaxLength = 14
        Me.VrMultaTxt.Name = "VrMultaTxt"
        Me.VrMultaTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrMultaTxt.TabIndex = 11
        Me.VrMultaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrTotalTxt
        '
        Me.VrTotalTxt.Location = New System.Drawing.Point(550, 297)
        Me.VrTotalTxt.MaxLength = 14
        Me.VrTotalTxt.Name = "VrTotalTxt"
        Me.VrTotalTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrTotalTxt.TabIndex = 12
        Me.VrTotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ContaIdTxt
        '
        Me.ContaIdTxt.Location = New System.Drawing.Point(55, 415)
        Me.ContaIdTxt.MaxLength = 100
        Me.ContaIdTxt.Name = "ContaIdTxt"
        Me.ContaIdTxt.Size = New System.Drawing.Size(106, 20)
        Me.ContaIdTxt.TabIndex = 15
        '
        'ContaIdLbl
        '
        Me.ContaIdLbl.AutoSize = True
        Me.ContaIdLbl.Location = New System.Drawing.Point(11, 418)
        Me.ContaIdLbl.Name = "ContaIdLbl"
        Me.ContaIdLbl.Size = New System.Drawing.Size(38, 13)
        Me.ContaIdLbl.TabIndex = 14
        Me.ContaIdLbl.Text = "Conta:"
        '
        'ContaIdNomeTxt
        '
        Me.ContaIdNomeTxt.Location = New System.Drawing.Point(167, 415)
        Me.ContaIdNomeTxt.MaxLength = 100
        Me.ContaIdNomeTxt.Name = "ContaIdNomeTxt"
        Me.ContaIdNomeTxt.Size = New System.Drawing.Size(382, 20)
        Me.ContaIdNomeTxt.TabIndex = 17
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(555, 412)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.GravarBtn.TabIndex = 18
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(634, 412)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(73, 23)
        Me.SairBtn.TabIndex = 19
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'GpsPbx
        '
        Me.GpsPbx.Location = New System.Drawing.Point(12, 348)
        Me.GpsPbx.Name = "GpsPbx"
        Me.GpsPbx.Size = New System.Drawing.Size(49, 22)
        Me.GpsPbx.TabIndex = 18
        Me.GpsPbx.TabStop = False
        Me.GpsPbx.Visible = False
        '
        'HtrNomeTxt
        '
        Me.HtrNomeTxt.Location = New System.Drawing.Point(596, 12)
        Me.HtrNomeTxt.MaxLength = 100
        Me.HtrNomeTxt.Name = "HtrNomeTxt"
        Me.HtrNomeTxt.Size = New System.Drawing.Size(111, 20)
        Me.HtrNomeTxt.TabIndex = 6
        '
        'StatusTxt
        '
        Me.StatusTxt.Location = New System.Drawing.Point(55, 386)
        Me.StatusTxt.MaxLength = 100
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(652, 20)
        Me.StatusTxt.TabIndex = 13
        '
        'FRMLDPI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(717, 447)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.HtrNomeTxt)
        Me.Controls.Add(Me.GpsPbx)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.ContaIdNomeTxt)
        Me.Controls.Add(Me.ContaIdTxt)
        Me.Controls.Add(Me.ContaIdLbl)
        Me.Controls.Add(Me.VrTotalTxt)
        Me.Controls.Add(Me.VrMultaTxt)
        Me.Controls.Add(Me.VrOutrosTxt)
        Me.Controls.Add(Me.VrPrincipalTxt)
        Me.Controls.Add(Me.IdentificadorTxt)
        Me.Controls.Add(Me.CompetenciaPkr)
        Me.Controls.Add(Me.CodigoReceitaTxt)
        Me.Controls.Add(Me.VencimentoTxt)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.CpfCnpjTxt)
        Me.Controls.Add(Me.CpfCnpjLbl)
        Me.Name = "FRMLDPI2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMLDPI2 - GPS"
        CType(Me.GpsPbx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CpfCnpjLbl As System.Windows.Forms.Label
    Friend WithEvents CpfCnpjTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents VencimentoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CodigoReceitaTxt As System.Windows.Forms.TextBox
    Friend WithEvents CompetenciaPkr As System.Windows.Forms.DateTimePicker
    Friend WithEvents IdentificadorTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrPrincipalTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrOutrosTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrMultaTxt As System.Windows.Forms.TextBox
    Friend WithEvents VrTotalTxt As System.Windows.Forms.TextBox
    Friend WithEvents ContaIdTxt As System.Windows.Forms.TextBox
    Friend WithEvents ContaIdLbl As System.Windows.Forms.Label
    Friend WithEvents ContaIdNomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents GpsPbx As System.Windows.Forms.PictureBox
    Friend WithEvents HtrNomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
End Class
