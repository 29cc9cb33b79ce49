' Releases the payment entries selected in the payments grid and steps the screen back when the
' user exits. For each selected row, the grid's situation value picks one of two SQL batches. The
' entry number is formatted into the batch, and the batch returns an empty text on success or a
' message otherwise. The row is then updated in place rather than reloaded from the database.
' Failures are gathered into one alert at the end, and the exit button backs out one view at a
' time before closing the form.
Partial Public Class FRMLDPP1
    Inherits System.Windows.Forms.Form

#Region "Montagem"

#End Region

#Region "Liberação"

    Private Sub LiberarBtn_Click(sender As Object, e As EventArgs) Handles LiberarBtn.Click
        Dim wSituacao As Integer
        Dim wSql As String
        ' wLiberadosOk counts rows that were already released as well as rows released now,
        ' wSituacaoIncorreta counts rows whose situation allows no release, and wEmErro counts
        ' rows where the database returned a message.
        Dim wLiberadosOk As Integer = 0, wSituacaoIncorreta As Integer = 0, wEmErro As Integer = 0
        Dim wMsg As String = ""
        ' In this batch {0} is the line break, {1} the entry number and {2} the login as an SQL
        ' literal. Only payment-history rows that are pending, rejected or paid are changed, and
        ' only when they have no remittance or use one of the two bank codes listed. If no row
        ' matches the filter, @Remessa stays null, so the update branch runs, changes nothing and
        ' still returns an empty status. Any SQL error rolls back and comes back as a fixed text,
        ' not as an exception.
        Dim wScriptLiberar As String = "begin try{0}    begin tran{0}        declare @Lancamento        int={1}{0}" &
                                       "                @HistPagto         smallint=201,{0}                @Remessa           int,{0}" &
                                       "                @Banco             smallint,{0}                @VivoZuum          smallint=5258,{0}" &
                                       "                @PayPaxx           smallint=5305,{0}                @SituacaoPendente  tinyint=1,{0}" &
                                       "                @SituacaoLiberado  tinyint=2,{0}                @SituacaoRejeitado tinyint=5,{0}" &
                                       "                @SituacaoPago      tinyint=7,{0}                @LiberadoPor       varchar(50)={2}{0}" &
                                       "                @LiberadoEm        datetime=SysDateTime(),{0}                @Status            varchar(max)=''{0}{0}" &
                                       "        select @Remessa=LdpRemessa, @Banco=LdpBanco from TB_LDP{0}" &
                                       "               where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao in (@SituacaoPendente, @SituacaoRejeitado, @SituacaoPago){0}{0}" &
                                       "        if IsNull(@Remessa,0)=0 or IsNull(@Banco,0) in (@VivoZuum, @PayPaxx){0}" &
                                       "            update TB_LDP set LdpCtaConta=NULL, LdpRemessa=null, LdpBanco=null, LdpAgencia=null, LdpAgenciaDv=null, LdpConta=null, LdpContaDv=null, LdpTipoPix=null, LdpChavePix=null,{0}" &
                                       "                   LdpLiberadoPor=@LiberadoPor, LdpLiberadoEm=@LiberadoEm, LdpPagoPor=NULL, LdpPagoEm=NULL, LdpPagamento=NULL, LdpMotivoRejeicao=NULL, LdpSituacao=@SituacaoLiberado{0}" &
                                       "                   where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao in (@SituacaoPendente, @SituacaoRejeitado, @SituacaoPago){0}" &
                                       "        else{0}" &
                                       "            set @Status='Liberação não permitida para pagamentos eletrônicos em bancos'{0}{0}" &
                                       "        commit tran{0}        select @Status{0}end try{0}{0}" &
                                       "begin catch{0}    rollback tran{0}    select 'Não foi possível fazer a liberação'{0}end catch{0}"
        ' Returns a generation-pending entry to released. Its fee entry (history 113) on the same
        ' deposit is deleted and its value added to the payment. For example, 100.00 plus a 2.50
        ' fee gives 102.50. With no deposit nothing changes and a refusal text is returned.
        Dim wScriptRemessa As String = "begin try{0}    begin tran{0}        declare @Lancamento           int={1}{0}" &
                                       "                @Deposito             int,{0}" &
                                       "                @HistPagto            smallint=201,{0}" &
                                       "                @HistTarifa           smallint=113,{0}" &
                                       "                @SituacaoLiberado     tinyint=2,{0}" &
                                       "                @SituacaoGerarRemessa tinyint=3,{0}" &
                                       "                @ValorLancado         numeric(12,2)=0.0,{0}" &
                                       "                @Status               varchar(max)=''{0}{0}" &
                                       "        select @Deposito=LdpDeposito from TB_LDP where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao=@SituacaoGerarRemessa{0}{0}" &
                                       "        if @Deposito>0{0}            begin{0}" &
                                       "                select @ValorLancado=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}" &
                                       "                if @ValorLancado>0 delete from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}" &
                                       "                update TB_LDP set LdpValor+=IsNull(@ValorLancado,0.00), LdpCtaConta=NULL, LdpSituacao=@SituacaoLiberado where LdpLancamento=@Lancamento{0}" &
                                       "            end{0}        else{0}" &
                                       "            set @Status='Liberação não realizada: lançamento sem depósito'{0}{0}" &
                                       "        commit tran{0}        select @Status{0}end try{0}{0}" &
                                       "begin catch{0}    rollback tran{0}    select 'Não foi possível fazer a liberação'{0}end catch{0}"

        Try
            ' When the remittance text view replaces the grid, SairBtn_Click hides the grid, so
            ' the click does nothing.
            If DvwPagamentos.Visible = False Then Exit Sub

            If DvwPagamentos.SelectedRows.Count = 0 Then JalviRenFuncoes.FMsg("Selecione as linhas com os lançamentos a serem liberados", MessageBoxIcon.Exclamation) : Exit Sub

            ' The form is disabled for the whole loop, and the lines after the Try turn it back on
            ' whether or not an exception was handled.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            For Each wRow As DataGridViewRow In DvwPagamentos.SelectedRows
                ' The situation is read from the grid cell, not from the database, so a row
                ' changed elsewhere since the last search is judged by its old value.
                wSituacao = Funções.FInteiro(DvwPagamentos.Item("situação", wRow.Index).Value)

                ' An already released row needs no database call and is reported as ok.
                If wSituacao = LDP.ELdpSituacao.Liberado Then
                    DvwPagamentos.Item("obs", wRow.Index).Value = "ok"
                    wLiberadosOk = wLiberadosOk + 1

                ElseIf New LDP.ELdpSituacao() {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago}.Contains(CType(wSituacao, LDP.ELdpSituacao)) Then
                    ' The entry number goes in unquoted as a numeric literal, and the login goes
                    ' in quoted as the releaser.
                    wSql = String.Format(wScriptLiberar, vbCrLf, Funções.FSqlNumeric(DvwPagamentos.Item("lançamento", wRow.Index).Value, ",", True), JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))
                    ' The single scalar column is taken as text; an empty text means the batch set
                    ' no status and committed.
                    wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(wSql), 0)

                    ' These cells copy the script's update so the row looks released without a new
                    ' search. The release time shown is the client's Now, while the database
                    ' stores the server's SysDateTime.
                    If wStatus = "" Then
                        DvwPagamentos.Item("cta.pagto", wRow.Index).Value = DBNull.Value
                        DvwPagamentos.Item("remessa", wRow.Index).Value = DBNull.Value
                        DvwPagamentos.Item("obs", wRow.Index).Value = "ok"
                        DvwPagamentos.Item("liberado por", wRow.Index).Value = Publico.wpLogin
                        DvwPagamentos.Item("liberado em", wRow.Index).Value = Now
                        DvwPagamentos.Item("pago por", wRow.Index).Value = DBNull.Value
                        DvwPagamentos.Item("pago em", wRow.Index).Value = DBNull.Value
                        DvwPagamentos.Item("rejeição", wRow.Index).Value = DBNull.Value
                        DvwPagamentos.Item("situação", wRow.Index).Value = LDP.ELdpSituacao.Liberado
                        wLiberadosOk = wLiberadosOk + 1
                    Else
                        DvwPagamentos.Item("obs", wRow.Index).Value = wStatus
                        wEmErro = wEmErro + 1
                    End If

                ElseIf wSituacao = LDP.ELdpSituacao.GerarRemessa Then
                    ' Only the entry number is passed, so this batch records no releaser.
                    wSql = String.Format(wScriptRemessa, vbCrLf, Funções.FSqlNumeric(DvwPagamentos.Item("lançamento", wRow.Index).Value, ",", True))
                    wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(wSql), 0)

                    If wStatus = "" Then
                        ' Only situation and obs change on screen. The fee added to the value and
                        ' the cleared account set by the script do not appear in the grid.
                        DvwPagamentos.Item("situação", wRow.Index).Value = LDP.ELdpSituacao.Liberado
                        DvwPagamentos.Item("obs", wRow.Index).Value = "ok"
                        wLiberadosOk = wLiberadosOk + 1
                    Else
                        DvwPagamentos.Item("obs", wRow.Index).Value = wStatus
                        wEmErro = wEmErro + 1
                    End If

                Else
                    ' Any other situation is refused without touching the database.
                    DvwPagamentos.Item("obs", wRow.Index).Value = "situação"
                    wSituacaoIncorreta = wSituacaoIncorreta + 1
                End If
            Next

            ' Clearing the selection means a second click right away stops at the "select rows"
            ' message instead of processing the same rows again.
            DvwPagamentos.ClearSelection()
            DvwPagamentos.Refresh()

            ' With 3 refused rows this adds "Situação incorreta: 3" and a line break.
            If wSituacaoIncorreta > 0 Then wMsg = wMsg & String.Format("Situação incorreta: {1}{0}", vbCrLf, wSituacaoIncorreta)
            ' The plural suffix is used twice: 1 gives "1 pagamento não liberado", 2 gives "2
            ' pagamentos não liberados".
            If wEmErro > 0 Then wMsg = wMsg & String.Format("{1} pagamento{2} não liberado{2}{0}", vbCrLf, wEmErro, If(wEmErro = 1, "", "s"))

            ' The message stays empty when every row was ok or already released.
            JalviRenFuncoes.FSemErrosAlertas(wMsg, "")

            ' Remittance generation is disabled after any ok row, including rows that were only
            ' found already released.
            If wLiberadosOk > 0 Then
                PagarGerarRemessaBtn.Enabled = False
            End If

        Catch ex As Exception
            ' Exceptions from the grid or from the SQL call end the loop early; rows handled
            ' before that keep their updated cells.
            JalviRenFuncoes.FErro(ex, Me, "")

        End Try

        ' These lines sit after the Try block, so the cursor and the form are restored on both the
        ' normal and the error path.
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

#End Region

#Region "Saída do Programa"

    Private Sub FRMLDPP1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saving happens on every close, including the one started from SairBtn_Click.
        Funções.FFrmSaveWLS(Me, PastaRemessas)
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' The first exit step leaves the remittance text view and shows the payments grid again.
        If RemessaTxt.Visible Then
            RemessaTxt.Visible = False
            DvwPagamentos.Visible = True
        Else
            ' If any grid is showing, or the search is locked, the screen resets to its search
            ' state with the filters on and the situation filter on its first item. Or checks
            ' every condition, with no short-circuit.
            If DvwResumo.Visible Or DvwFinanceiro.Visible Or DvwPagamentos.Visible Or PesquisarBtn.Enabled = False Then
                Inicializar()
                PesquisarBtn.Enabled = True
                EmpresaCbx.Enabled = True
                ContaCbx.Enabled = True
                SituacaoCbx.Enabled = True
                SituacaoCbx.SelectedIndex = 0
            Else
                ' The form closes only from the plain search state, so reaching it from a results
                ' view takes two clicks.
                Me.Close()
            End If
        End If
    End Sub

#End Region

End Class
