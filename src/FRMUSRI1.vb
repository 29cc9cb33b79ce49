''' <summary>
''' Users' permissions (TB_PMS rows read by FPermitido): a login's tasks by department, a task added
''' ("GERENCIAR" for every task, department "*" for any) or the selected rows removed.
''' </summary>
Public Class FRMUSRI1
    ''' <summary>
    ''' An empty login lists every user's permissions; otherwise only that login's are listed.
    ''' </summary>
    Dim wSelect As String = "select PmsLogin[login], PmsTarefa[tarefa], PmsDepto[depto] from TB_PMS{0}" &
                            "       where @Login in ('', PmsLogin){0}" &
                            "       order by PmsLogin, PmsDepto, PmsTarefa"
    ''' <summary>
    ''' Adding a login/task/depto trio that already exists does nothing, so this screen never adds
    ''' the same trio twice.
    ''' </summary>
    Dim wInsert As String = "if not exists (select 1 from TB_PMS where PmsLogin=@Login and PmsTarefa=@Tarefa and PmsDepto=@Depto){0}" &
                            "    insert TB_PMS (PmsLogin, PmsTarefa, PmsDepto) values (@Login, @Tarefa, @Depto)"
    ''' <summary>
    ''' Matches on all three listed columns, so only rows with that exact login, task and depto go.
    ''' </summary>
    Dim wDelete As String = "delete TB_PMS where PmsLogin=@Login and PmsTarefa=@Tarefa and PmsDepto=@Depto"

    Private Sub FRMUSRI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            ' Full-row selection fills SelectedRows, which ExcluirBtn_Click relies on.
            Dvw.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MdiParent = MDIPrincipal
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Pesquisar()
        FDvwFillParametros(Dvw, String.Format(wSelect, vbCrLf), "Nenhuma permissão encontrada", "@Login", FTrim(LoginTxt.Text))
    End Sub

    Private Sub IncluirBtn_Click(sender As Object, e As EventArgs) Handles IncluirBtn.Click
        Try
            ' All three values are required after trimming.
            If FTrim(LoginTxt.Text) = "" Or FTrim(TarefaTxt.Text) = "" Or FTrim(DeptoTxt.Text) = "" Then
                FSemErrosAlertas("Informe login, tarefa e depto", "")
                Exit Sub
            End If
            Executar(wInsert, FTrim(LoginTxt.Text), FTrim(TarefaTxt.Text), FTrim(DeptoTxt.Text))
            ' The refresh uses LoginTxt as its filter, so the login just given is listed.
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExcluirBtn_Click(sender As Object, e As EventArgs) Handles ExcluirBtn.Click
        Try
            If Dvw.SelectedRows.Count = 0 Then
                FSemErrosAlertas("Selecione as permissões a excluir", "")
                Exit Sub
            End If
            ' The default button is No, so Enter does not delete.
            If MessageBox.Show($"Excluir {Dvw.SelectedRows.Count} permissão(ões)?", wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            For Each wRow As DataGridViewRow In Dvw.SelectedRows
                ' The values come from the grid cells, so exactly the rows listed are removed.
                ' Each row is deleted by its own command, and a failing one ends the loop and is
                ' reported by the Catch.
                Executar(wDelete, FTexto(wRow.Cells("login").Value, 0), FTexto(wRow.Cells("tarefa").Value, 0), FTexto(wRow.Cells("depto").Value, 0))
            Next
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Executar(wSql As String, wLogin As String, wTarefa As String, wDepto As String)
        ' The vbCrLf fills wInsert's {0}. wDelete has no placeholder, so it is unchanged.
        Using wCmd As New SqlClient.SqlCommand(String.Format(wSql, vbCrLf), JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@Login", wLogin)
            wCmd.Parameters.AddWithValue("@Tarefa", wTarefa)
            wCmd.Parameters.AddWithValue("@Depto", wDepto)
            wCmd.ExecuteNonQuery()
        End Using
    End Sub


    Private Sub FRMUSRI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
