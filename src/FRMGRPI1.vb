''' <summary>
''' Groups and sub-groups of entries (TB_GRP): the list, and one group read through GRP, written new
''' or changed under its id.
''' </summary>
Public Class FRMGRPI1
    ''' <summary>
    ''' Placeholder 0 becomes a line break; type, group and sub-group order the list so each type's
    ''' rows stay together.
    ''' </summary>
    Dim wSelect As String = "select GrpGrupoId[id], GrpTipo[tipo], GrpGrupo[grupo], GrpSubGrupo[sub-grupo], GrpNome[nome], GrpSubstitutos[substitutos], GrpSituacao[sit],{0}" &
                            "       GrpAlteradoPor[alterado por], GrpAlteradoEm[alterado em] from TB_GRP{0}" &
                            "       order by GrpTipo, GrpGrupo, GrpSubGrupo"
    ''' <summary>
    ''' The change date comes from the server's SysDateTime, not the client's clock.
    ''' </summary>
    Dim wInsert As String = "insert TB_GRP (GrpGrupoId, GrpTipo, GrpGrupo, GrpSubGrupo, GrpNome, GrpSubstitutos, GrpSituacao, GrpAlteradoPor, GrpAlteradoEm){0}" &
                            "       values (@GrupoId, @Tipo, @Grupo, @SubGrupo, @Nome, @Substitutos, @Situacao, @AlteradoPor, SysDateTime())"
    ''' <summary>
    ''' The id is only the key; every other column is overwritten with the fields' values.
    ''' </summary>
    Dim wUpdate As String = "update TB_GRP set GrpTipo=@Tipo, GrpGrupo=@Grupo, GrpSubGrupo=@SubGrupo, GrpNome=@Nome, GrpSubstitutos=@Substitutos, GrpSituacao=@Situacao,{0}" &
                            "       GrpAlteradoPor=@AlteradoPor, GrpAlteradoEm=SysDateTime() where GrpGrupoId=@GrupoId"

    Private Sub FRMGRPI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            MdiParent = MDIPrincipal
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Pesquisar()
        ' Reloads the whole list; it runs at load and after each write.
        FDvwFill(Dvw, JalviRenSql.Connection, String.Format(wSelect, vbCrLf), "", True, False, True, "")
    End Sub

    Private Sub Dvw_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dvw.CellClick
        Try
            If e.RowIndex >= 0 Then
                ' The group is read by its id from the database, not from the grid row.
                Dim cGRP As New GRP(CInt(FInteiro(Dvw("id", e.RowIndex).Value)))
                GrupoIdTxt.Text = cGRP.GrupoId.ToString
                TipoTxt.Text = cGRP.Tipo.ToString
                ' A type's own row has no group and no sub-group (null, which GRP reads as 0).
                GrupoTxt.Text = FTexto(Dvw("grupo", e.RowIndex).Value, 0)
                SubGrupoTxt.Text = FTexto(Dvw("sub-grupo", e.RowIndex).Value, 0)
                NomeTxt.Text = cGRP.Nome
                SubstitutosTxt.Text = cGRP.Substitutos
                SituacaoTxt.Text = cGRP.Situacao.ToString
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub NovoBtn_Click(sender As Object, e As EventArgs) Handles NovoBtn.Click
        ' Clearing the id as well means the next write creates a group unless an existing id is
        ' typed in.
        For Each wTxt As TextBox In {GrupoIdTxt, TipoTxt, GrupoTxt, SubGrupoTxt, NomeTxt, SubstitutosTxt, SituacaoTxt}
            wTxt.Text = ""
        Next
        GrupoIdTxt.Focus()
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            ' An id of 0 or below, including non-numeric text, is refused.
            Dim wGrupoId As Integer = FInteiro(GrupoIdTxt.Text)
            If wGrupoId <= 0 Then
                FSemErrosAlertas("Id incorreto", "")
            ElseIf FTrim(NomeTxt.Text) = "" Then
                FSemErrosAlertas("Nome não informado", "")
            Else
                ' A group GRP can read is changed; any other id is a new group.
                Using wCmd As New SqlClient.SqlCommand(String.Format(If(New GRP(wGrupoId).StatusLeitura = 1, wUpdate, wInsert), vbCrLf), JalviRenSql.Connection)
                    With wCmd.Parameters
                        .AddWithValue("@GrupoId", wGrupoId)
                        .AddWithValue("@Tipo", CShort(FInteiro(TipoTxt.Text)))
                        ' An empty group or sub-group is written as null, matching a type's own
                        ' row; a number above 32767 makes CShort throw into FErro.
                        .AddWithValue("@Grupo", If(FTrim(GrupoTxt.Text) = "", DBNull.Value, CShort(FInteiro(GrupoTxt.Text))))
                        .AddWithValue("@SubGrupo", If(FTrim(SubGrupoTxt.Text) = "", DBNull.Value, CShort(FInteiro(SubGrupoTxt.Text))))
                        .AddWithValue("@Nome", FTrim(NomeTxt.Text))
                        .AddWithValue("@Substitutos", FTrim(SubstitutosTxt.Text))
                        ' A situação above 255 makes CByte throw, and nothing is written.
                        .AddWithValue("@Situacao", CByte(FInteiro(SituacaoTxt.Text)))
                        .AddWithValue("@AlteradoPor", wpLogin)
                    End With
                    wCmd.ExecuteNonQuery()
                End Using
                ' The list is refreshed so the grid shows the change just written.
                Pesquisar()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMGRPI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
