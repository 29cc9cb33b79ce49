''' <summary>
''' History codes of entries (TB_HTR): the list, and one code written new or changed; HTR tells
''' whether the code already exists.
''' </summary>
Public Class FRMHTRI1
    ''' <summary>
    ''' Placeholder 0 becomes a line break; the aliases are the column names that Dvw_CellClick
    ''' reads back.
    ''' </summary>
    Dim wSelect As String = "select HtrHistorico[histórico], HtrNome[nome], HtrDescricao[descrição], HtrTipo[tipo], HtrGrupo[grupo], HtrMultiplicador[multiplicador],{0}" &
                            "       HtrSequencia[sequência], HtrRestritoSistema[restrito], HtrTitulo[título], HtrSituacao[situação], HtrTipoPix[tipo pix], HtrContas[contas],{0}" &
                            "       HtrUsuarioAlt[alterado por], HtrDtHrAlt[alterado em] from TB_HTR{0}" &
                            "       order by HtrHistorico"
    ''' <summary>
    ''' The change date comes from the server's SysDateTime.
    ''' </summary>
    Dim wInsert As String = "insert TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrTipo, HtrGrupo, HtrMultiplicador, HtrSequencia, HtrRestritoSistema, HtrTitulo, HtrSituacao, HtrTipoPix, HtrContas,{0}" &
                            "       HtrUsuarioAlt, HtrDtHrAlt){0}" &
                            "       values (@Historico, @Nome, @Descricao, @Tipo, @Grupo, @Multiplicador, @Sequencia, @RestritoSistema, @Titulo, @Situacao, @TipoPix, @Contas, @UsuarioAlt, SysDateTime())"
    ''' <summary>
    ''' The history code is only the key; every other column is overwritten.
    ''' </summary>
    Dim wUpdate As String = "update TB_HTR set HtrNome=@Nome, HtrDescricao=@Descricao, HtrTipo=@Tipo, HtrGrupo=@Grupo, HtrMultiplicador=@Multiplicador, HtrSequencia=@Sequencia,{0}" &
                            "       HtrRestritoSistema=@RestritoSistema, HtrTitulo=@Titulo, HtrSituacao=@Situacao, HtrTipoPix=@TipoPix, HtrContas=@Contas, HtrUsuarioAlt=@UsuarioAlt, HtrDtHrAlt=SysDateTime() where HtrHistorico=@Historico"

    Private Sub FRMHTRI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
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
        ' Reloads the whole list, at load and after each write.
        FDvwFill(Dvw, JalviRenSql.Connection, String.Format(wSelect, vbCrLf), "", True, False, True, "")
    End Sub

    Private Sub Dvw_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dvw.CellClick
        Try
            If e.RowIndex >= 0 Then
                ' Every field is filled from the grid row as listed, not read again from the
                ' database; null cells become empty text.
                HistoricoTxt.Text = FTexto(Dvw("histórico", e.RowIndex).Value, 0)
                NomeTxt.Text = FTexto(Dvw("nome", e.RowIndex).Value, 0)
                DescricaoTxt.Text = FTexto(Dvw("descrição", e.RowIndex).Value, 0)
                TipoTxt.Text = FTexto(Dvw("tipo", e.RowIndex).Value, 0)
                GrupoTxt.Text = FTexto(Dvw("grupo", e.RowIndex).Value, 0)
                MultiplicadorTxt.Text = FTexto(Dvw("multiplicador", e.RowIndex).Value, 0)
                SequenciaTxt.Text = FTexto(Dvw("sequência", e.RowIndex).Value, 0)
                ' The restriction flag is held in a check box, so NovoBtn clears it apart from the
                ' text boxes.
                RestritoChk.Checked = FBoolean(Dvw("restrito", e.RowIndex).Value)
                TituloTxt.Text = FTexto(Dvw("título", e.RowIndex).Value, 0)
                SituacaoTxt.Text = FTexto(Dvw("situação", e.RowIndex).Value, 0)
                TipoPixTxt.Text = FTexto(Dvw("tipo pix", e.RowIndex).Value, 0)
                ContasTxt.Text = FTexto(Dvw("contas", e.RowIndex).Value, 0)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub NovoBtn_Click(sender As Object, e As EventArgs) Handles NovoBtn.Click
        ' Clearing the code means the next write inserts unless an existing code is typed in.
        For Each wTxt As TextBox In {HistoricoTxt, NomeTxt, DescricaoTxt, TipoTxt, GrupoTxt, MultiplicadorTxt, SequenciaTxt, TituloTxt, SituacaoTxt, TipoPixTxt, ContasTxt}
            wTxt.Text = ""
        Next
        RestritoChk.Checked = False
        HistoricoTxt.Focus()
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            ' A value of 0 or below, including non-numeric text, is refused.
            Dim wHistorico As Integer = FInteiro(HistoricoTxt.Text)
            If wHistorico <= 0 Then
                FSemErrosAlertas("Histórico incorreto", "")
            ElseIf FTrim(NomeTxt.Text) = "" Then
                FSemErrosAlertas("Nome não informado", "")
            Else
                ' HTR reading the code decides between update and insert, so typing an existing
                ' code over a new form changes that record.
                Using wCmd As New SqlClient.SqlCommand(String.Format(If(New HTR(wHistorico).StatusLeitura = 1, wUpdate, wInsert), vbCrLf), JalviRenSql.Connection)
                    With wCmd.Parameters
                        ' Codes above 32767 make CShort throw into FErro, and nothing is written.
                        .AddWithValue("@Historico", CShort(wHistorico))
                        .AddWithValue("@Nome", FTrim(NomeTxt.Text))
                        .AddWithValue("@Descricao", FTrim(DescricaoTxt.Text))
                        ' Type and group are stored in upper case whatever was typed.
                        .AddWithValue("@Tipo", FTrim(TipoTxt.Text).ToUpper)
                        .AddWithValue("@Grupo", FTrim(GrupoTxt.Text).ToUpper)
                        ' Multiplier and sequence go through CShort, so values beyond its range
                        ' throw.
                        .AddWithValue("@Multiplicador", CShort(FInteiro(MultiplicadorTxt.Text)))
                        .AddWithValue("@Sequencia", CShort(FInteiro(SequenciaTxt.Text)))
                        ' Written as a bit from the check box.
                        .AddWithValue("@RestritoSistema", RestritoChk.Checked)
                        .AddWithValue("@Titulo", FTrim(TituloTxt.Text))
                        ' Situação and PIX type go through CByte, so values above 255 throw before
                        ' the write.
                        .AddWithValue("@Situacao", CByte(FInteiro(SituacaoTxt.Text)))
                        .AddWithValue("@TipoPix", CByte(FInteiro(TipoPixTxt.Text)))
                        .AddWithValue("@Contas", FTrim(ContasTxt.Text))
                        .AddWithValue("@UsuarioAlt", wpLogin)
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

    Private Sub FRMHTRI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
