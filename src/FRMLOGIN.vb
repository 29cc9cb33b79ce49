Imports System.Data.SqlClient

''' <summary>
''' Login, aberto por MdiPrincipal_Load depois das verificações de licença e versão. O usuário é um
''' PmsLogin do TB_PMS (o programa não guarda senhas). Define wpLogin, Master (GERENCIAR em '*'),
''' Gestor (GERENCIAR em algum departamento) e aTarefas, e exibe os menus que o usuário pode usar.
''' </summary>
Public Class FRMLOGIN
    Private wEntrou As Boolean

    Private Sub FRMLOGIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = $"{wpProjeto} - Login"
        Owner = MDIPrincipal
    End Sub

    Private Sub EntrarBtn_Click(sender As Object, e As EventArgs) Handles EntrarBtn.Click
        Try
            Dim lTarefas As New List(Of String), lDeptosGerenciados As New List(Of String)
            Using SqlComando As New SqlCommand("select PmsTarefa, PmsDepto from TB_PMS where PmsLogin=@Login", JalviRenSql.Connection)
                SqlComando.Parameters.AddWithValue("@Login", LoginTxt.Text.Trim)
                Using SqlLeitor As SqlDataReader = SqlComando.ExecuteReader
                    Do While SqlLeitor.Read
                        lTarefas.Add(FTexto(SqlLeitor("PmsTarefa"), 0).Trim)
                        If lTarefas.Last.ToUpper = "GERENCIAR" Then lDeptosGerenciados.Add(FTexto(SqlLeitor("PmsDepto"), 0).Trim)
                    Loop
                End Using
            End Using
            If lTarefas.Count = 0 Then
                FMsg("Usuário sem permissões cadastradas", MessageBoxIcon.Exclamation)
                LoginTxt.Focus()
                Exit Sub
            End If
            wpLogin = LoginTxt.Text.Trim
            Master = lDeptosGerenciados.Contains("*")
            Gestor = lDeptosGerenciados.Count > 0
            aTarefas = FTarefas()
            MDIPrincipal.FExibirMenus(lTarefas)
            wEntrou = True
            Close()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Tarefas de FPermitido(n): as linhas do TB_PMS cujo PmsLogin é o número n da tarefa dão
    ''' aTarefas(n) = "n|PmsDepto|PmsTarefa"; sem linha, "n||". Cobre ao menos as tarefas 0 a 63,
    ''' as que o programa consulta.
    ''' </summary>
    Private Function FTarefas() As String()
        Dim dTarefas As New Dictionary(Of Integer, String)
        Using SqlComando As New SqlCommand("select PmsLogin, PmsDepto, PmsTarefa from TB_PMS", JalviRenSql.Connection)
            Using SqlLeitor As SqlDataReader = SqlComando.ExecuteReader
                Do While SqlLeitor.Read
                    Dim wTarefa As Integer
                    If Integer.TryParse(FTexto(SqlLeitor("PmsLogin"), 0).Trim, wTarefa) AndAlso wTarefa >= 0 Then
                        dTarefas(wTarefa) = $"{wTarefa}|{FTexto(SqlLeitor("PmsDepto"), 0).Trim}|{FTexto(SqlLeitor("PmsTarefa"), 0).Trim}"
                    End If
                Loop
            End Using
        End Using
        Dim aTarefasNumeradas(Math.Max(63, If(dTarefas.Count = 0, 0, dTarefas.Keys.Max))) As String
        For iTarefa = 0 To aTarefasNumeradas.Length - 1
            aTarefasNumeradas(iTarefa) = If(dTarefas.ContainsKey(iTarefa), dTarefas(iTarefa), $"{iTarefa}||")
        Next
        Return aTarefasNumeradas
    End Function

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub

    ''' <summary>Fechar sem login encerra o programa.</summary>
    Private Sub FRMLOGIN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not wEntrou Then End
    End Sub
End Class
