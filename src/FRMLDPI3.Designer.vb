<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLDPI3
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

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMLDPI3))
        Me.DarfPbx = New System.Windows.Forms.PictureBox()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.ContaIdNomeTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdLbl = New System.Windows.Forms.Label()
        Me.VrTotalTxt = New System.Windows.Forms.TextBox()
        Me.VrMultaTxt = New System.Windows.Forms.TextBox()
        Me.VrJurosTxt = New System.Windows.Forms.TextBox()
        Me.VrPrincipalTxt = New System.Windows.Forms.TextBox()
        Me.NumeroReferenciaTxt = New System.Windows.Forms.TextBox()
        Me.ApuracaoPkr = New System.Windows.Forms.DateTimePicker()
        Me.CodigoReceitaTxt = New System.Windows.Forms.TextBox()
        Me.VencimentoTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.HtrNomeTxt = New System.Windows.Forms.TextBox()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        CType(Me.DarfPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DarfPbx
        '
        Me.DarfPbx.Location = New System.Drawing.Point(12, 315)
        Me.DarfPbx.Name = "DarfPbx"
        Me.DarfPbx.Size = New System.Drawing.Size(49, 22)
        Me.DarfPbx.TabIndex = 37
        Me.DarfPbx.TabStop = False
        Me.DarfPbx.Visible = False
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(634, 385)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(71, 23)
        Me.SairBtn.TabIndex = 16
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(553, 385)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.GravarBtn.TabIndex = 15
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'ContaIdNomeTxt
        '
        Me.ContaIdNomeTxt.Location = New System.Drawing.Point(165, 388)
        Me.ContaIdNomeTxt.MaxLength = 100
        Me.ContaIdNomeTxt.Name = "ContaIdNomeTxt"
        Me.ContaIdNomeTxt.Size = New System.Drawing.Size(382, 20)
        Me.ContaIdNomeTxt.TabIndex = 14
        '
        'ContaIdTxt
        '
        Me.ContaIdTxt.Location = New System.Drawing.Point(53, 388)
        Me.ContaIdTxt.MaxLength = 100
        Me.ContaIdTxt.Name = "ContaIdTxt"
        Me.ContaIdTxt.Size = New System.Drawing.Size(106, 20)
        Me.ContaIdTxt.TabIndex = 13
        '
        'ContaIdLbl
        '
        Me.ContaIdLbl.AutoSize = True
        Me.ContaIdLbl.Location = New System.Drawing.Point(9, 391)
        Me.ContaIdLbl.Name = "ContaIdLbl"
        Me.ContaIdLbl.Size = New System.Drawing.Size(38, 13)
        Me.ContaIdLbl.TabIndex = 12
        Me.ContaIdLbl.Text = "Conta:"
        '
        'VrTotalTxt
        '
        Me.VrTotalTxt.Location = New System.Drawing.Point(548, 263)
        Me.VrTotalTxt.MaxLength = 14
        Me.VrTotalTxt.Name = "VrTotalTxt"
        Me.VrTotalTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrTotalTxt.TabIndex = 10
        Me.VrTotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrMultaTxt
        '
        Me.VrMultaTxt.Location = New System.Drawing.Point(548, 194)
        Me.VrMultaTxt.MaxLength = 14
        Me.VrMultaTxt.Name = "VrMultaTxt"
        Me.VrMultaTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrMultaTxt.TabIndex = 8
        Me.VrMultaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrJurosTxt
        '
        Me.VrJurosTxt.Location = New System.Drawing.Point(548, 228)
        Me.VrJurosTxt.MaxLength = 14
        Me.VrJurosTxt.Name = "VrJurosTxt"
        Me.VrJurosTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrJurosTxt.TabIndex = 9
        Me.VrJurosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrPrincipalTxt
        '
        Me.VrPrincipalTxt.Location = New System.Drawing.Point(548, 167)
        Me.VrPrincipalTxt.MaxLength = 14
        Me.VrPrincipalTxt.Name = "VrPrincipalTxt"
        Me.VrPrincipalTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrPrincipalTxt.TabIndex = 7
        Me.VrPrincipalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumeroReferenciaTxt
        '
        Me.NumeroReferenciaTxt.Location = New System.Drawing.Point(548, 104)
        Me.NumeroReferenciaTxt.MaxLength = 14
        Me.NumeroReferenciaTxt.Name = "NumeroReferenciaTxt"
        Me.NumeroReferenciaTxt.Size = New System.Drawing.Size(157, 20)
        Me.NumeroReferenciaTxt.TabIndex = 5
        Me.NumeroReferenciaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ApuracaoPkr
        '
        Me.ApuracaoPkr.CustomFormat = ""
        Me.ApuracaoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ApuracaoPkr.Location = New System.Drawing.Point(548, 12)
        Me.ApuracaoPkr.Name = "ApuracaoPkr"
        Me.ApuracaoPkr.Size = New System.Drawing.Size(100, 20)
        Me.ApuracaoPkr.TabIndex = 1
        '
        'CodigoReceitaTxt
        '
        Me.CodigoReceitaTxt.Location = New System.Drawing.Point(548, 72)
        Me.CodigoReceitaTxt.MaxLength = 4
        Me.CodigoReceitaTxt.Name = "CodigoReceitaTxt"
        Me.CodigoReceitaTxt.Size = New System.Drawing.Size(40, 20)
        Me.CodigoReceitaTxt.TabIndex = 3
        Me.CodigoReceitaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VencimentoTxt
        '
        Me.VencimentoTxt.Location = New System.Drawing.Point(548, 137)
        Me.VencimentoTxt.MaxLength = 10
        Me.VencimentoTxt.Name = "VencimentoTxt"
        Me.VencimentoTxt.Size = New System.Drawing.Size(70, 20)
        Me.VencimentoTxt.TabIndex = 6
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(28, 118)
        Me.NomeTxt.MaxLength = 100
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(347, 20)
        Me.NomeTxt.TabIndex = 0
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(548, 40)
        Me.CpfCnpjTxt.MaxLength = 18
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(157, 20)
        Me.CpfCnpjTxt.TabIndex = 2
        '
        'HtrNomeTxt
        '
        Me.HtrNomeTxt.Location = New System.Drawing.Point(594, 72)
        Me.HtrNomeTxt.MaxLength = 100
        Me.HtrNomeTxt.Name = "HtrNomeTxt"
        Me.HtrNomeTxt.Size = New System.Drawing.Size(111, 20)
        Me.HtrNomeTxt.TabIndex = 4
        '
        'StatusTxt
        '
        Me.StatusTxt.Location = New System.Drawing.Point(53, 362)
        Me.StatusTxt.MaxLength = 100
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(652, 20)
        Me.StatusTxt.TabIndex = 11
        '
        'FRMLDPI3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(717, 421)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.HtrNomeTxt)
        Me.Controls.Add(Me.DarfPbx)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.ContaIdNomeTxt)
        Me.Controls.Add(Me.ContaIdTxt)
        Me.Controls.Add(Me.ContaIdLbl)
        Me.Controls.Add(Me.VrTotalTxt)
        Me.Controls.Add(Me.VrMultaTxt)
        Me.Controls.Add(Me.VrJurosTxt)
        Me.Controls.Add(Me.VrPrincipalTxt)
        Me.Controls.Add(Me.NumeroReferenciaTxt)
        Me.Controls.Add(Me.ApuracaoPkr)
        Me.Controls.Add(Me.CodigoReceitaTxt)
        Me.Controls.Add(Me.VencimentoTxt)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.CpfCnpjTxt)
        Me.Name = "FRMLDPI3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMLDPI3 - DARF"
        CType(Me.DarfPbx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DarfPbx As PictureBox
    Friend WithEvents SairBtn As Button
    Friend WithEvents GravarBtn As Button
    Friend WithEvents ContaIdNomeTxt As TextBox
    Friend WithEvents ContaIdTxt As TextBox
    Friend WithEvents ContaIdLbl As Label
    Friend WithEvents VrTotalTxt As TextBox
    Friend WithEvents VrMultaTxt As TextBox
    Friend WithEvents VrJurosTxt As TextBox
    Friend WithEvents VrPrincipalTxt As TextBox
    Friend WithEvents NumeroReferenciaTxt As TextBox
    Friend WithEvents ApuracaoPkr As DateTimePicker
    Friend WithEvents CodigoReceitaTxt As TextBox
    Friend WithEvents VencimentoTxt As TextBox
    Friend WithEvents NomeTxt As TextBox
    Friend WithEvents CpfCnpjTxt As TextBox
    Friend WithEvents HtrNomeTxt As TextBox
    Friend WithEvents StatusTxt As TextBox
End Class
