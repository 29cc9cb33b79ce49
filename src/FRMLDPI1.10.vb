' Handles the payment grid's actions: rejecting or confirming payments that are awaiting return,
' posting debits or credits against a balance, and sending e-mails. Each handler reads its row's
' values by column name from DvwPagamentos and runs SQL through FSqlExecuteScalar, where an empty
' reply means success and any other text is a message. The reject and confirm handlers share
' RejeitarConfirmarPagamentos, and its cINTERROMPER reply stops them. After a success the handlers
' write "obs", "situação" and related cells, so a row whose "obs" is no longer empty is not
' processed again.
Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Data.SqlClient

Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Sub RejeitadoBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RejeitadoBtn.Click
        Dim wCell As DataGridViewCell = DvwPagamentos.CurrentCell
        Try
            ' A rejection needs exactly one selected row, and that row is the one rejected.
            If Not DvwPagamentos.Visible Or wCell Is Nothing Then Exit Sub
            If DvwPagamentos.SelectedRows.Count = 0 Then
                FMsg("Indique o pagamento que foi rejeitado", MessageBoxIcon.Exclamation) : Exit Sub
            ElseIf DvwPagamentos.SelectedRows.Count > 1 Then
                FMsg("Indique uma rejeição de cada vez", MessageBoxIcon.Exclamation) : Exit Sub
            End If
            ' Keeps the current cell's column but moves to the selected row, so the rest of the
            ' method works on that row even if the current cell is on another row.
            wCell = DvwPagamentos.SelectedRows(0).Cells(wCell.ColumnIndex)
            Dim wObs As String = FTexto(DvwPagamentos("obs", wCell.RowIndex).Value, 0)
            Dim wSituacao As Integer = FInteiro(DvwPagamentos("situação", wCell.RowIndex).Value)
            ' Only a row with no observation that is still awaiting return is rejected; any other
            ' selected row is ignored with no message.
            If (wObs = "" And wSituacao = LDP.ELdpSituacao.AguardandoRetorno) Then
                ' cINTERROMPER comes back only when an exception was already reported, so the
                ' handler leaves without changing colours or the selection.
                wStatus = RejeitarConfirmarPagamentos(wCell.RowIndex, "R")
                If wStatus = cINTERROMPER Then Exit Sub
                If wStatus = "" Then
                    DvwPagamentos("obs", wCell.RowIndex).Value = "rejeitado"
                    DvwPagamentos("situação", wCell.RowIndex).Value = LDP.ELdpSituacao.RejeitadoLiberar
                    DvwPagamentos("rejeição", wCell.RowIndex).Value = "RJ"
                End If
                ' On success the text turns red. If a message came back, the grid is left as it was
                ' but the row shows black on yellow, or no background if DvwCellYellow is Nothing.
                FDvwRowColor(DvwPagamentos, wCell.RowIndex, If(wStatus = "", Color.Red, Color.Black), If(wStatus = "", SystemColors.Window, If(DvwCellYellow?.BackColor, Color.Empty)))
                DvwPagamentos.ClearSelection()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub ConfirmadoBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmadoBtn.Click
        Try
            ' An empty or hidden grid is a no-op.
            If Not DvwPagamentos.Visible Or DvwPagamentos.RowCount = 0 Then Exit Sub
            ' With more than one row and not exactly one selected, the user must confirm a bulk
            ' action, and an empty selection is widened to every row. With a single row in the
            ' grid nothing is auto-selected, so that row must already be selected.
            If DvwPagamentos.RowCount > 1 And DvwPagamentos.SelectedRows.Count <> 1 Then
                If FYesNo("Os pagamentos serão CONFIRMADOS{0}{0}(exceto os já marcados){0}{0}Confirma?", MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
                FFrmWait(Me)
                If DvwPagamentos.SelectedRows.Count = 0 Then FDvwSelectAll(DvwPagamentos)
            End If
            Dim wConfirmados As Integer = 0, wDesconsiderados = 0
            For Each wRow As DataGridViewRow In DvwPagamentos.SelectedRows
                Dim wObs As String = FTexto(DvwPagamentos("obs", wRow.Index).Value, 0)
                Dim wSituacao As Integer = FInteiro(DvwPagamentos("situação", wRow.Index).Value)
                ' Same gate as rejection: rows with an observation or in any other state only add
                ' to the skipped count.
                If (wObs = "" And wSituacao = LDP.ELdpSituacao.AguardandoRetorno) Then
                    wStatus = RejeitarConfirmarPagamentos(wRow.Index, "C")
                    ' An exception inside the helper ends the whole batch, but the selection is
                    ' still cleared and the form restored below.
                    If wStatus = cINTERROMPER Then Exit For
                    If wStatus = "" Then
                        DvwPagamentos("obs", wRow.Index).Value = "pago"
                        DvwPagamentos("situação", wRow.Index).Value = LDP.ELdpSituacao.Pago
                        DvwPagamentos("rejeição", wRow.Index).Value = ""
                    End If
                    FDvwRowColor(DvwPagamentos, wRow.Index, If(wStatus = "", Color.Blue, Color.Black), If(wStatus = "", SystemColors.Window, If(DvwCellYellow?.BackColor, Color.Empty)))
                    If wStatus = "" Then wConfirmados += 1 Else wDesconsiderados += 1
                Else
                    wDesconsiderados += 1
                End If
            Next
            DvwPagamentos.ClearSelection()
            FFrmDefault(Me, False)
            ' A single successful confirmation shows no message; for example, 1 confirmed and 0
            ' skipped stays silent, while 2 confirmed or 1 skipped shows the totals.
            If wConfirmados > 1 Or wDesconsiderados > 0 Then FMsg(String.Format("{1} confirmado(s){0}{2} desconsiderado(s)", vbCrLf, wConfirmados, wDesconsiderados), MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" on success, the database's message text on a refused or failed update, or
    ''' cINTERROMPER after reporting a client-side exception. wAcao "R" rejects; any other value
    ''' confirms.
    ''' </summary>
    Private Function RejeitarConfirmarPagamentos(ByVal RowIndex As Integer, wAcao As String) As String
        ' The declare list has no commas after {1} to {5}, so each value is formatted with "," as
        ' its separator. The update matches on entry, account and remittance and also requires the
        ' state still to be 4 (awaiting return). If another user changed the row first, the select
        ' finds nothing and the reply is "Lançamento alterado ou inexistente". Only rejections
        ' write an audit row to TB_OCR, keyed "deposit,history,entry" with zero for missing parts.
        ' Any SQL error rolls back and returns a fixed message.
        Const SqlUpdate As String = "" &
            "begin try{0}" &
            "  begin tran{0}" &
            "    declare @Acao               char(1)={1}{0}" &
            "            @Lancamento         bigint={2}{0}" &
            "            @CtaConta           int={3}{0}" &
            "            @Remessa            int={4}{0}" &
            "            @RejeitadoPor       varchar(50)={5}{0}" &
            "            @RejeitadoEm        datetime=SysDateTime(),{0}" &
            "            @Deposito           int,{0}" &
            "            @Historico          int,{0}" &
            "            @ExisteLdp          char(1)='N',{0}" &
            "            @Tabela             varchar(64),{0}" &
            "            @Chave              varchar(255),{0}" &
            "            @Ocorrencia         varchar(max),{0}" &
            "            @Situacao           tinyint,{0}" &
            "            @Rejeicao           varchar(10),{0}" &
            "            @eAguardandoRetorno tinyint=4,{0}" &
            "            @eRejeitado         tinyint=5,{0}" &
            "            @ePago              tinyint=7{0}{0}" &
            "    set @Situacao=case @Acao when 'R' then @eRejeitado else @ePago end{0}" &
            "    set @Rejeicao=case @Acao when 'R' then 'RJ'        else null   end{0}{0}" &
            "    select  @ExisteLdp='S', @Deposito=LdpDeposito, @Historico=LdpHistorico from TB_LDP{0}" &
            "            where LdpLancamento=@Lancamento and LdpCtaConta=@CtaConta and LdpRemessa=@Remessa and LdpSituacao=@eAguardandoRetorno{0}{0}" &
            "    if @ExisteLdp='S'{0}" &
            "       begin{0}" &
            "         if @Acao='R'{0}" &
            "            begin{0}" &
            "              set @Tabela='TB_LDP'{0}" &
            "              set @Chave=ltrim(str(isnull(@Deposito,0)))+','+ltrim(str(isnull(@Historico,0)))+','+ltrim(str(@Lancamento)){0}" &
            "              set @Ocorrencia='Depósito/Histórico/Lançamento '+@Chave+' pagamento '+case @Acao when 'R' then 'REJEITADO' else 'CONFIRMADO' end{0}" &
            "              insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @RejeitadoEm, @RejeitadoPor, @Ocorrencia){0}" &
            "            end{0}" &
            "         update TB_LDP set LdpSituacao=@Situacao, LdpMotivoRejeicao=@Rejeicao{0}" &
            "                where LdpLancamento=@Lancamento and LdpCtaConta=@CtaConta and LdpRemessa=@Remessa and LdpSituacao=@eAguardandoRetorno{0}" &
            "         select ''{0}" &
            "       end{0}" &
            "    else{0}" &
            "       select 'Lançamento alterado ou inexistente'{0}" &
            "  commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "  rollback tran{0}" &
            "  select 'Não foi possível realizar a alteração'{0}" &
            "end catch{0}"
        Try
            Dim wLancamento As Integer = FInteiro(DvwPagamentos("lançamento", RowIndex).Value)
            Dim wCtaConta As Integer = FInteiro(DvwPagamentos("cta.pagto", RowIndex).Value)
            Dim wRemessa As Integer = FInteiro(DvwPagamentos("remessa", RowIndex).Value)
            ' The logged-in user in wpLogin is recorded as the one who rejected.
            wUpdate = String.Format(SqlUpdate, vbCrLf, FSqlStr(wAcao, True, ","), FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wCtaConta, ",", True), FSqlNumeric(wRemessa, ",", True), FSqlStr(wpLogin, True, ","))
            ' A null scalar becomes "", which callers read as success.
            wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
            Return wStatus
        Catch ex As Exception
            FErro(ex, Me, "")
            Return cINTERROMPER
        End Try
    End Function
    Private Sub DebitarCreditarBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebitarCreditarBtn.Click
        Try
            If DvwPagamentos.SelectedRows.Count = 0 Then FMsg("Selecione ao menos um pagamento", MessageBoxIcon.Exclamation) : Exit Sub
            ' The loop writes these columns back and finds rows by index, so a grid sorted on them
            ' is refused before anything is done.
            If FDvwSortedBy(DvwPagamentos, "saldo", "valor", "obs") Then FMsg("O grid não pode estar ordenado pelas colunas:{0}{0}SALDO / VALOR / OBS", MessageBoxIcon.Exclamation) : Exit Sub
            Dim wLancamento As Integer
            Dim wRD As Integer
            Dim wPrefixo As Integer
            Dim wContrato As Integer
            Dim wSaldo As Decimal
            Dim wValor As Decimal
            Dim wSituacao As Decimal
            Dim wObs As String
            Dim wMatricula As Integer
            Dim wRetorno As String()
            Dim wGravarSaldo As Boolean
            Dim wPgtos As Integer = 0, wErros = 0
            For Each wRowSelected In DvwPagamentos.SelectedRows
                wLancamento = FInteiro(DvwPagamentos("lançamento", wRowSelected.Index).Value)
                wRD = FInteiro(DvwPagamentos("RD", wRowSelected.Index).Value)
                wPrefixo = FInteiro(DvwPagamentos("prefixo", wRowSelected.Index).Value)
                wContrato = FInteiro(DvwPagamentos("contrato", wRowSelected.Index).Value)
                wSaldo = Fdecimal(DvwPagamentos("saldo", wRowSelected.Index).Value)
                wValor = Fdecimal(DvwPagamentos("valor", wRowSelected.Index).Value)
                wSituacao = FInteiro(DvwPagamentos("situação", wRowSelected.Index).Value)
                wObs = FTexto(DvwPagamentos("obs", wRowSelected.Index).Value, 0)
                wMatricula = FInteiro(DvwPagamentos("matrícula", wRowSelected.Index).Value)
                ' Rows with no RD, a contract, a zero balance, a value of zero or less, or no
                ' registration are skipped silently and are not counted as errors.
                If wRD = 0 Or wContrato > 0 Or wSaldo = 0.0 Or wValor <= 0.0 Or wMatricula = 0 Then
                ElseIf wObs <> "" Then
                    wErros += 1
                ElseIf Not {LDP.ELdpSituacao.Liberado, LDP.ELdpSituacao.GerarRemessa}.Contains(wSituacao) Then
                    DvwPagamentos("obs", wRowSelected.Index).Value = "situação não permitida"
                    wErros += 1
                Else
                    ' Another TB_LDP entry for the same RD with history 501 or 502 blocks the
                    ' posting. Only a Master user is asked and may go on; everyone else gets the
                    ' row marked and counted as an error.
                    If FInteiro(FSqlExecuteScalar($"select count(1) from TB_LDP where LdpDeposito={wRD} and LdpHistorico in (501,502)")) > 0 Then
                        wGravarSaldo = False
                        If Master Then If FYesNo("RD com CRÉDITO/DÉBITO na ficha{0}{0}Quer prosseguir?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then wGravarSaldo = True
                        If Not wGravarSaldo Then
                            DvwPagamentos("obs", wRowSelected.Index).Value = "RD com CRÉDITO/DÉBITO na ficha"
                            wErros += 1 : Continue For
                        End If
                    End If
                    ' The sign of the balance picks the template: a negative balance uses the
                    ' debit SQL, and zero never gets here, so the credit SQL gets positive
                    ' balances. Slot 0 of each array holds the template and slot 1 gets the
                    ' formatted statement.
                    If wSaldo < 0 Then
                        aLdpDebitar(1) = String.Format(aLdpDebitar(0), vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wRD, ",", True), FSqlNumeric(wPrefixo, ",", True), FSqlNumeric(wSaldo, ",", True), FSqlNumeric(wValor, ",", True), FSqlNumeric(wSituacao, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlStr(wpLogin, True, ","))
                        wStatus = FTexto(FSqlExecuteScalar(aLdpDebitar(1)), 0)
                    Else
                        aLdpCreditar(1) = String.Format(aLdpCreditar(0), vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wRD, ",", True), FSqlNumeric(wPrefixo, ",", True), FSqlNumeric(wSaldo, ",", True), FSqlNumeric(wValor, ",", True), FSqlNumeric(wSituacao, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlStr(wpLogin, True, ","))
                        wStatus = FTexto(FSqlExecuteScalar(aLdpCreditar(1)), 0)
                    End If
                    ' The reply is "message", or "message|new balance|new value". For example
                    ' "ok|150.5|30" sets obs to "ok", this row's value to 30, and the balance of
                    ' every row with the same registration to 150.5, because the balance is shared
                    ' per registration.
                    wRetorno = wStatus.Split("|")
                    DvwPagamentos("obs", wRowSelected.Index).Value = wRetorno(0)
                    If wRetorno.Count = 3 Then DvwPagamentos("valor", wRowSelected.Index).Value = Val(wRetorno(2))
                    If wRetorno.Count = 3 Then
                        For R As Integer = 0 To DvwPagamentos.Rows.Count - 1
                            If FInteiro(DvwPagamentos("matrícula", R).Value) = wMatricula Then DvwPagamentos("saldo", R).Value = Val(wRetorno(1))
                        Next
                    End If
                    wPgtos += 1
                    ' A one-part reply still counts as a posting but is also counted as an error.
                    If wRetorno.Count = 1 Then wErros += 1
                End If
            Next
            ' Any attempt, good or failed, disables e-mail and remittance so they are not run on
            ' balances that have just changed.
            If wPgtos > 0 Or wErros > 0 Then EnviarEmailBtn.Enabled = False
            If wPgtos > 0 Or wErros > 0 Then PagarGerarRemessaBtn.Enabled = False
            DvwPagamentos.ClearSelection()
            Refresh()
            If wErros > 0 Then FMsg(String.Format("Verifique {0} erro{1} encontrado{1}", wErros, If(wErros = 1, "", "s")), MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub EnviarEmailBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnviarEmailBtn.Click
        Try
            Dim wQte As Integer = DvwPagamentos.SelectedRows.Count
            If wQte = 0 Then FMsg("Indique ao menos um pagamento para envio de e-mail", MessageBoxIcon.Exclamation) : Exit Sub
            Dim wRD As Integer
            Dim wSituacao As Integer
            Dim wEmail As String
            Dim wPrestador As String
            Dim wEnviarDesabilitado As Boolean
            Dim wCountRDsemEmail As Integer, wCountEmailNaoEnviado As Integer = 0
            Dim wEmailErro As String, wToErros As Integer = 0
            For Each wRow As DataGridViewRow In DvwPagamentos.SelectedRows
                wRD = FInteiro(DvwPagamentos("RD", wRow.Index).Value)
                wSituacao = FInteiro(DvwPagamentos("situação", wRow.Index).Value)
                wEmail = FTexto(DvwPagamentos("e-mail", wRow.Index).Value, 0)
                wPrestador = FTexto(DvwPagamentos("prestador", wRow.Index).Value, 0)
                ' With exactly one row selected, the row is passed with this flag set even if it
                ' has no address, instead of being counted as missing an e-mail.
                wEnviarDesabilitado = (wQte = 1)
                wEmailErro = ""
                ' Relies on the enum order: only states from awaiting return upward get an e-mail.
                ' Lower states and rows without an address are counted, but only send failures are
                ' reported to the user.
                If wSituacao >= LDP.ELdpSituacao.AguardandoRetorno Then
                    If wEmail = "" And Not wEnviarDesabilitado Then
                        wCountRDsemEmail += 1
                    Else
                        wEmailErro = FRMDPTI1.EnviarEmail(DvwResumoBoletos, New DPT(wRD), wEmail, False, wEnviarDesabilitado, EmailComHorarioNasCorridas, OmitirNumeroDeContrato, wCampoQru, wPrestador, wTituloReciboEmail)
                        If wEmailErro <> "" Then
                            wToErros += 1
                            DvwPagamentos("obs e-mail", wRow.Index).Value = wEmailErro
                        End If
                        ' Marks the entry cell green after a send and yellow after a failure,
                        ' while the error text goes to "obs e-mail".
                        DvwPagamentos("lançamento", wRow.Index).Style = If(wEmailErro = "", DvwCellLightGreen, DvwCellYellow)
                    End If
                Else
                    wCountEmailNaoEnviado += 1
                End If
            Next
            If wToErros > 0 Then FMsg(String.Format("Não foi possível enviar {0} e-mail(s)", wToErros), MessageBoxIcon.Exclamation)
            DvwPagamentos.ClearSelection()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
End Class
