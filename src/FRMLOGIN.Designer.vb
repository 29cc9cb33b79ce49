<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLOGIN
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LoginLbl = New System.Windows.Forms.Label()
        Me.LoginTxt = New System.Windows.Forms.TextBox()
        Me.EntrarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LoginLbl
        '
        Me.LoginLbl.AutoSize = True
        Me.LoginLbl.Location = New System.Drawing.Point(12, 15)
        Me.LoginLbl.Name = "LoginLbl"
        Me.LoginLbl.Size = New System.Drawing.Size(46, 13)
        Me.LoginLbl.Text = "Usuário:"
        '
        'LoginTxt
        '
        Me.LoginTxt.Location = New System.Drawing.Point(70, 12)
        Me.LoginTxt.MaxLength = 50
        Me.LoginTxt.Name = "LoginTxt"
        Me.LoginTxt.Size = New System.Drawing.Size(200, 20)
        Me.LoginTxt.TabIndex = 0
        '
        'EntrarBtn
        '
        Me.EntrarBtn.Location = New System.Drawing.Point(114, 45)
        Me.EntrarBtn.Name = "EntrarBtn"
        Me.EntrarBtn.Size = New System.Drawing.Size(75, 23)
        Me.EntrarBtn.TabIndex = 1
        Me.EntrarBtn.Text = "&Entrar"
        '
        'SairBtn
        '
        Me.SairBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SairBtn.Location = New System.Drawing.Point(195, 45)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 2
        Me.SairBtn.Text = "&Sair"
        '
        'FRMLOGIN
        '
        Me.AcceptButton = Me.EntrarBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.SairBtn
        Me.ClientSize = New System.Drawing.Size(284, 80)
        Me.Controls.Add(Me.LoginLbl)
        Me.Controls.Add(Me.LoginTxt)
        Me.Controls.Add(Me.EntrarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMLOGIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LoginLbl As Label
    Friend WithEvents LoginTxt As TextBox
    Friend WithEvents EntrarBtn As Button
    Friend WithEvents SairBtn As Button
End Class
