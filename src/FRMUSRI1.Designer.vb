<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMUSRI1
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
        Me.LoginLbl = New System.Windows.Forms.Label()
        Me.LoginTxt = New System.Windows.Forms.TextBox()
        Me.TarefaLbl = New System.Windows.Forms.Label()
        Me.TarefaTxt = New System.Windows.Forms.TextBox()
        Me.DeptoLbl = New System.Windows.Forms.Label()
        Me.DeptoTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.IncluirBtn = New System.Windows.Forms.Button()
        Me.ExcluirBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Dvw = New System.Windows.Forms.DataGridView()
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LoginLbl
        '
        Me.LoginLbl.AutoSize = True
        Me.LoginLbl.Location = New System.Drawing.Point(12, 15)
        Me.LoginLbl.Name = "LoginLbl"
        Me.LoginLbl.Size = New System.Drawing.Size(33, 13)
        Me.LoginLbl.TabIndex = 0
        Me.LoginLbl.Text = "Login"
        '
        'LoginTxt
        '
        Me.LoginTxt.Location = New System.Drawing.Point(51, 12)
        Me.LoginTxt.Name = "LoginTxt"
        Me.LoginTxt.Size = New System.Drawing.Size(150, 20)
        Me.LoginTxt.TabIndex = 1
        '
        'TarefaLbl
        '
        Me.TarefaLbl.AutoSize = True
        Me.TarefaLbl.Location = New System.Drawing.Point(211, 15)
        Me.TarefaLbl.Name = "TarefaLbl"
        Me.TarefaLbl.Size = New System.Drawing.Size(40, 13)
        Me.TarefaLbl.TabIndex = 2
        Me.TarefaLbl.Text = "Tarefa"
        '
        'TarefaTxt
        '
        Me.TarefaTxt.Location = New System.Drawing.Point(257, 12)
        Me.TarefaTxt.Name = "TarefaTxt"
        Me.TarefaTxt.Size = New System.Drawing.Size(250, 20)
        Me.TarefaTxt.TabIndex = 3
        '
        'DeptoLbl
        '
        Me.DeptoLbl.AutoSize = True
        Me.DeptoLbl.Location = New System.Drawing.Point(517, 15)
        Me.DeptoLbl.Name = "DeptoLbl"
        Me.DeptoLbl.Size = New System.Drawing.Size(37, 13)
        Me.DeptoLbl.TabIndex = 4
        Me.DeptoLbl.Text = "Depto"
        '
        'DeptoTxt
        '
        Me.DeptoTxt.Location = New System.Drawing.Point(560, 12)
        Me.DeptoTxt.Name = "DeptoTxt"
        Me.DeptoTxt.Size = New System.Drawing.Size(40, 20)
        Me.DeptoTxt.TabIndex = 5
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(12, 42)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 6
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'IncluirBtn
        '
        Me.IncluirBtn.Location = New System.Drawing.Point(122, 42)
        Me.IncluirBtn.Name = "IncluirBtn"
        Me.IncluirBtn.Size = New System.Drawing.Size(100, 25)
        Me.IncluirBtn.TabIndex = 7
        Me.IncluirBtn.Text = "&2-Incluir"
        Me.IncluirBtn.UseVisualStyleBackColor = True
        '
        'ExcluirBtn
        '
        Me.ExcluirBtn.Location = New System.Drawing.Point(232, 42)
        Me.ExcluirBtn.Name = "ExcluirBtn"
        Me.ExcluirBtn.Size = New System.Drawing.Size(100, 25)
        Me.ExcluirBtn.TabIndex = 8
        Me.ExcluirBtn.Text = "&3-Excluir"
        Me.ExcluirBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(342, 42)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 9
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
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
        Me.Dvw.Location = New System.Drawing.Point(12, 75)
        Me.Dvw.Name = "Dvw"
        Me.Dvw.ReadOnly = True
        Me.Dvw.Size = New System.Drawing.Size(776, 413)
        Me.Dvw.TabIndex = 10
        '
        'FRMUSRI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LoginLbl)
        Me.Controls.Add(Me.LoginTxt)
        Me.Controls.Add(Me.TarefaLbl)
        Me.Controls.Add(Me.TarefaTxt)
        Me.Controls.Add(Me.DeptoLbl)
        Me.Controls.Add(Me.DeptoTxt)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.IncluirBtn)
        Me.Controls.Add(Me.ExcluirBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.Dvw)
        Me.Name = "FRMUSRI1"
        Me.Text = "FRMUSRI1 - Incluir/alterar"
        CType(Me.Dvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LoginLbl As System.Windows.Forms.Label
    Friend WithEvents LoginTxt As System.Windows.Forms.TextBox
    Friend WithEvents TarefaLbl As System.Windows.Forms.Label
    Friend WithEvents TarefaTxt As System.Windows.Forms.TextBox
    Friend WithEvents DeptoLbl As System.Windows.Forms.Label
    Friend WithEvents DeptoTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents IncluirBtn As System.Windows.Forms.Button
    Friend WithEvents ExcluirBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Dvw As System.Windows.Forms.DataGridView
End Class
