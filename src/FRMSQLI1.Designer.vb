<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMSQLI1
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
        Me.ProcessarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ScriptBtn = New System.Windows.Forms.Button()
        Me.ScriptTxt = New System.Windows.Forms.TextBox()
        Me.ScriptOfd = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ServidorTxt = New System.Windows.Forms.TextBox()
        Me.UsuarioTxt = New System.Windows.Forms.TextBox()
        Me.SenhaTxt = New System.Windows.Forms.TextBox()
        Me.DataBaseTxt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LinhaDeTxt = New System.Windows.Forms.TextBox()
        Me.LinhaAteTxt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ProcessarBtn
        '
        Me.ProcessarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcessarBtn.Location = New System.Drawing.Point(1016, 726)
        Me.ProcessarBtn.Name = "ProcessarBtn"
        Me.ProcessarBtn.Size = New System.Drawing.Size(75, 23)
        Me.ProcessarBtn.TabIndex = 14
        Me.ProcessarBtn.Text = "&2-Processar"
        Me.ProcessarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(1097, 726)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 15
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'ScriptBtn
        '
        Me.ScriptBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScriptBtn.Location = New System.Drawing.Point(935, 726)
        Me.ScriptBtn.Name = "ScriptBtn"
        Me.ScriptBtn.Size = New System.Drawing.Size(75, 23)
        Me.ScriptBtn.TabIndex = 13
        Me.ScriptBtn.Text = "&1-Script"
        Me.ScriptBtn.UseVisualStyleBackColor = True
        '
        'ScriptTxt
        '
        Me.ScriptTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScriptTxt.Location = New System.Drawing.Point(12, 12)
        Me.ScriptTxt.MaxLength = 2147483647
        Me.ScriptTxt.Multiline = True
        Me.ScriptTxt.Name = "ScriptTxt"
        Me.ScriptTxt.Size = New System.Drawing.Size(1160, 682)
        Me.ScriptTxt.TabIndex = 0
        '
        'ScriptOfd
        '
        Me.ScriptOfd.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 731)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Servidor:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(384, 731)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Usuário:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(512, 731)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Senha:"
        '
        'ServidorTxt
        '
        Me.ServidorTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ServidorTxt.Location = New System.Drawing.Point(67, 728)
        Me.ServidorTxt.MaxLength = 100
        Me.ServidorTxt.Name = "ServidorTxt"
        Me.ServidorTxt.Size = New System.Drawing.Size(173, 20)
        Me.ServidorTxt.TabIndex = 2
        '
        'UsuarioTxt
        '
        Me.UsuarioTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsuarioTxt.Location = New System.Drawing.Point(436, 728)
        Me.UsuarioTxt.MaxLength = 20
        Me.UsuarioTxt.Name = "UsuarioTxt"
        Me.UsuarioTxt.Size = New System.Drawing.Size(70, 20)
        Me.UsuarioTxt.TabIndex = 6
        '
        'SenhaTxt
        '
        Me.SenhaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SenhaTxt.Location = New System.Drawing.Point(559, 728)
        Me.SenhaTxt.MaxLength = 20
        Me.SenhaTxt.Name = "SenhaTxt"
        Me.SenhaTxt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaTxt.Size = New System.Drawing.Size(70, 20)
        Me.SenhaTxt.TabIndex = 8
        '
        'DataBaseTxt
        '
        Me.DataBaseTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataBaseTxt.Location = New System.Drawing.Point(308, 728)
        Me.DataBaseTxt.MaxLength = 30
        Me.DataBaseTxt.Name = "DataBaseTxt"
        Me.DataBaseTxt.Size = New System.Drawing.Size(70, 20)
        Me.DataBaseTxt.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(246, 731)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Database:"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(636, 731)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Carregar da linha:"
        '
        'LinhaDeTxt
        '
        Me.LinhaDeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinhaDeTxt.Location = New System.Drawing.Point(732, 728)
        Me.LinhaDeTxt.MaxLength = 20
        Me.LinhaDeTxt.Name = "LinhaDeTxt"
        Me.LinhaDeTxt.Size = New System.Drawing.Size(63, 20)
        Me.LinhaDeTxt.TabIndex = 10
        '
        'LinhaAteTxt
        '
        Me.LinhaAteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinhaAteTxt.Location = New System.Drawing.Point(866, 728)
        Me.LinhaAteTxt.MaxLength = 20
        Me.LinhaAteTxt.Name = "LinhaAteTxt"
        Me.LinhaAteTxt.Size = New System.Drawing.Size(63, 20)
        Me.LinhaAteTxt.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(801, 731)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "até a linha:"
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 700)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(1160, 20)
        Me.StatusTxt.TabIndex = 16
        '
        'FRMSQLI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 761)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.LinhaAteTxt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LinhaDeTxt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DataBaseTxt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SenhaTxt)
        Me.Controls.Add(Me.UsuarioTxt)
        Me.Controls.Add(Me.ServidorTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ScriptTxt)
        Me.Controls.Add(Me.ScriptBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ProcessarBtn)
        Me.Name = "FRMSQLI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRMSQLI1 - Importa tabelas a partir de scripts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProcessarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents ScriptBtn As System.Windows.Forms.Button
    Friend WithEvents ScriptTxt As System.Windows.Forms.TextBox
    Friend WithEvents ScriptOfd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ServidorTxt As System.Windows.Forms.TextBox
    Friend WithEvents UsuarioTxt As System.Windows.Forms.TextBox
    Friend WithEvents SenhaTxt As System.Windows.Forms.TextBox
    Friend WithEvents DataBaseTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinhaDeTxt As System.Windows.Forms.TextBox
    Friend WithEvents LinhaAteTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
End Class
