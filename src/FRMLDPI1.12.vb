' Runs the payment-release, table-refresh, conference-report and exit actions of a payments form
' whose grids are filled and changed through SQL batches run one scalar at a time.
' LiberarBtn_Click sends one transactional batch per selected row of DvwPagamentos and writes the
' outcome back into that row's cells. RelatConfBtn_Click fills DvwLancamentos through the
' aRelatConf slots and keeps them in aImpressaoDvw. RelatConfImpressao later reads the selected
' rows of DvwLancamentos into paged HTML. SairBtn_Click undoes one screen layer per click and
' closes the form only when nothing is left open.
Imports System.Text

Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Enum EPesquisa
        Contas
        Empresas
        Favorecidos
        Historicos
        Grupos
    End Enum
    Private Enum EDvw
        IdDvw
        SituacaoDvw
        AlteradoPorDvw
        AlteradoEmDvw
        TabelaSql
        IdSql
        SituacaoSql
        AlteradoPorSql
        AlteradoEmSql
    End Enum
    Private Enum ETipoDeGuia
        TipoDeGuia
        CodigoReceitaGuia
        Historico
        Tamanho
        Tipo
        CodigoReceita
        Nome
        Telefone
        Apuracao
        CpfCnpj
        Vencimento
        VrPrincipal
    End Enum
    Private Sub LiberarBtn_Click(sender As Object, e As EventArgs) Handles LiberarBtn.Click
        Try
            If Not DvwPagamentos.Visible Then Exit Sub

            Dim nSituacao, nOK, nSituacaoIncorreta, nErro As Integer, wSql, wMsgBatch As String
            ' Placeholder {0} is a line break, {1} the entry number and {2} the login. The declare
            ' list has no comma after {1} or {2}, so the "," argument passed to FSqlNumeric and
            ' FSqlStr must supply it. The batch clears the payment fields and sets the released
            ' state only when the entry has no remittance. Otherwise, and on any SQL error, it
            ' returns a non-empty message.
            Dim aSqlLiberar() As String = {"begin try{0}    begin tran{0}        declare @Lancamento        int={1}{0}                @Remessa           int,{0}                @Banco             smallint,{0}                @SituacaoPendente  tinyint=1,{0}                @SituacaoLiberado  tinyint=2,{0}                @SituacaoRejeitado tinyint=5,{0}                @SituacaoPago      tinyint=7,{0}                @LiberadoPor       varchar(50)={2}{0}                @LiberadoEm        datetime=SysDateTime(),{0}                @Status            varchar(max)=''{0}{0}        select @Remessa=LdpRemessa, @Banco=LdpBanco from TB_LDP{0}               where LdpLancamento=@Lancamento and LdpSituacao in (@SituacaoPendente, @SituacaoRejeitado, @SituacaoPago){0}{0}        if IsNull(@Remessa,0)=0{0}            update TB_LDP set LdpCtaConta=NULL, LdpRemessa=null, LdpLiberadoPor=@LiberadoPor, LdpLiberadoEm=@LiberadoEm,{0}                   LdpPagoPor=NULL, LdpPagoEm=NULL, LdpPagamento=NULL, LdpMotivoRejeicao=NULL, LdpSituacao=@SituacaoLiberado{0}                   where LdpLancamento=@Lancamento and LdpSituacao in (@SituacaoPendente, @SituacaoRejeitado, @SituacaoPago){0}        else{0}            set @Status='Liberação não permitida para pagamentos eletrônicos em bancos'{0}{0}        commit tran{0}        select @Status{0}end try{0}{0}begin catch{0}    rollback tran{0}    select 'Não foi possível fazer a liberação'{0}end catch{0}"}
            ' Finds the deposit of the payment entry (history 201, generate-remittance state). It
            ' moves that deposit's fee entry (history 129) into the payment and deletes the fee
            ' row. For example, a payment of 100.00 with a fee of 2.50 becomes 102.50 and is set
            ' back to released with no account.
            Dim aSqlGerarRemessaLiberar() As String = {"begin try{0}    begin tran{0}        declare @Lancamento           int={1}{0}                @Deposito             int,{0}                @HistPagto            smallint=201,{0}                @HistTarifa           smallint=129,{0}                @SituacaoLiberado     tinyint=2,{0}                @SituacaoGerarRemessa tinyint=3,{0}                @ValorLancado         numeric(12,2)=0.0,{0}                @Status               varchar(max)=''{0}{0}        select @Deposito=LdpDeposito from TB_LDP where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao=@SituacaoGerarRemessa{0}{0}        if @Deposito>0{0}            begin{0}                select @ValorLancado=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}                if @ValorLancado>0 delete from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}                update TB_LDP set LdpValor+=IsNull(@ValorLancado,0.00), LdpCtaConta=NULL, LdpSituacao=@SituacaoLiberado where LdpLancamento=@Lancamento{0}            end{0}        else{0}            set @Status='Liberação não realizada: lançamento sem depósito'{0}{0}        commit tran{0}        select @Status{0}end try{0}{0}begin catch{0}    rollback tran{0}    select 'Não foi possível fazer a liberação'{0}end catch{0}"}

            nOK = 0 : nSituacaoIncorreta = 0 : nErro = 0 : wMsgBatch = ""
            ' Exits before the form is disabled, so the restore at the end of the method is not
            ' needed on this path.
            If DvwPagamentos.SelectedRows.Count = 0 Then FMsg("Selecione as linhas com os lançamentos a serem liberados", MessageBoxIcon.Exclamation) : Exit Sub
            Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
            For Each Linha As DataGridViewRow In DvwPagamentos.SelectedRows
                nSituacao = FInteiro(DvwPagamentos.Item("situação", Linha.Index).Value)
                Select Case nSituacao
                    ' Rows that are already released run no SQL but still count as successes.
                    Case LDP.ELdpSituacao.Liberado
                        DvwPagamentos.Item("obs", Linha.Index).Value = "ok" : nOK += 1
                    Case LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago
                        ' Each row runs its own transaction, so a failure on one row does not undo
                        ' rows that were already released.
                        wSql = String.Format(aSqlLiberar(0), vbCrLf, FSqlNumeric(DvwPagamentos.Item("lançamento", Linha.Index).Value, ",", True), FSqlStr(wpLogin, True, ","))
                        ' An empty result means success; any text is either the batch's own status
                        ' or its catch message.
                        wStatus = FTexto(FSqlExecuteScalar(wSql), 0)
                        If wStatus = "" Then
                            ' Mirrors in the grid what the SQL update wrote, so the grid shows the
                            ' new state without a reload.
                            DvwPagamentos.Item("cta.pagto", Linha.Index).Value = DBNull.Value
                            DvwPagamentos.Item("remessa", Linha.Index).Value = DBNull.Value
                            DvwPagamentos.Item("obs", Linha.Index).Value = "ok"
                            DvwPagamentos.Item("liberado por", Linha.Index).Value = wpLogin
                            DvwPagamentos.Item("liberado em", Linha.Index).Value = Now
                            DvwPagamentos.Item("pago por", Linha.Index).Value = DBNull.Value
                            DvwPagamentos.Item("pago em", Linha.Index).Value = DBNull.Value
                            DvwPagamentos.Item("rejeição", Linha.Index).Value = DBNull.Value
                            DvwPagamentos.Item("situação", Linha.Index).Value = LDP.ELdpSituacao.Liberado : nOK += 1
                        Else
                            DvwPagamentos.Item("obs", Linha.Index).Value = wStatus : nErro += 1
                        End If
                    Case LDP.ELdpSituacao.AGerarRemessa
                        ' Only {0} and {1} are used here; this batch takes no login.
                        wSql = String.Format(aSqlGerarRemessaLiberar(0), vbCrLf, FSqlNumeric(DvwPagamentos.Item("lançamento", Linha.Index).Value, ",", True))
                        wStatus = FTexto(FSqlExecuteScalar(wSql), 0)
                        If wStatus = "" Then
                            DvwPagamentos.Item("situação", Linha.Index).Value = LDP.ELdpSituacao.Liberado
                            DvwPagamentos.Item("obs", Linha.Index).Value = "ok" : nOK += 1
                        Else
                            DvwPagamentos.Item("obs", Linha.Index).Value = wStatus : nErro += 1
                        End If
                    Case Else
                        ' Rows in any other state are left untouched and only flagged in the obs
                        ' column.
                        DvwPagamentos.Item("obs", Linha.Index).Value = "situação" : nSituacaoIncorreta += 1
                End Select
            Next
            DvwPagamentos.ClearSelection() : DvwPagamentos.Refresh()

            ' The summary lists only incorrect-state and failed rows; for example, nErro = 1 gives
            ' "1 pagamento não liberado" and 2 gives "2 pagamentos não liberados".
            If nSituacaoIncorreta > 0 Then wMsgBatch += $"Situação incorreta: {nSituacaoIncorreta}{vbCrLf}"
            If nErro > 0 Then wMsgBatch += $"{nErro} pagamento{If(nErro = 1, "", "s")} não liberado{If(nErro = 1, "", "s")}{vbCrLf}"
            FSemErrosAlertas(wMsgBatch, "")
            ' One success is enough to disable the pay/generate-remittance button, and rows that
            ' were already released count toward that.
            If nOK > 0 Then PagarGerarRemessaBtn.Enabled = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Sits after the Try block, so the cursor and form are restored even when FErro has
        ' handled an exception.
        Me.Cursor = Cursors.Default : Me.Enabled = True
    End Sub
    Private Sub FAtualizarTabelas()
        Dim wForm As Form
        Try
            wForm = Me : FFrmWait(wForm)
            FTxtTextoCor(TotalTxt, "Atualizando CLD", Color.Yellow, True)
            ' Slot 0 of each array holds the template and slot 1 the formatted batch; each scalar
            ' is read as the number of rows that step changed.
            aAtualizarCLD(1) = String.Format(aAtualizarCLD(0), vbCrLf) : wAtualizacoesCLD = FInteiro(FSqlExecuteScalar(aAtualizarCLD(1)))
            FTxtTextoCor(TotalTxt, "Atualizando MTR", Color.Yellow, True)
            aAtualizarMTR(1) = String.Format(aAtualizarMTR(0), vbCrLf) : wAtualizacoesMTR = FInteiro(FSqlExecuteScalar(aAtualizarMTR(1)))
            FTxtTextoCor(TotalTxt, "Atualizando CTA", Color.Yellow, True)
            aAtualizarCTA(1) = String.Format(aAtualizarCTA(0), vbCrLf) : wAtualizacoesCTA = FInteiro(FSqlExecuteScalar(aAtualizarCTA(1)))

            ' For example, 2 + 0 + 1 gives "3 atualizações realizadas"; a total of 0 blanks the
            ' box.
            wAtualizacoes = wAtualizacoesCLD + wAtualizacoesMTR + wAtualizacoesCTA
            If wAtualizacoes = 0 Then FTxtTextoCor(TotalTxt, "", SystemColors.Window, True)
            If wAtualizacoes > 0 Then FTxtTextoCor(TotalTxt, If(wAtualizacoes = 1, $"1 atualização realizada", $"{wAtualizacoes} atualizações realizadas"), Color.LightGreen, True)
        Catch ex As Exception
            ' Clears the progress text so a step name is not left showing after a failure.
            FTxtTextoCor(TotalTxt, "", SystemColors.Window, True)
            FErro(ex, Me, "")
        End Try
        wForm = Me : FFrmDefault(wForm, False)
    End Sub

    Private Sub RelatConfBtn_Click(sender As Object, e As EventArgs) Handles RelatConfBtn.Click
        Try
            Dim wPeríodo As String, nLin As Integer
            ' The first call reveals both pickers set to today, which gives a valid one-day
            ' period.
            If Not DePkr.Visible Then DePkr.Value = Now.Date : DePkr.Visible = True
            If Not AtePkr.Visible Then AtePkr.Value = DePkr.Value : AtePkr.Visible = True
            ' The end may be up to 31 days after the start: 1 Jan to 1 Feb passes, while 1 Jan to
            ' 2 Feb, or a start after the end, is rejected.
            If DePkr.Value.Date > AtePkr.Value.Date Or AtePkr.Value.Date > DePkr.Value.Date.AddDays(31) Then FMsg("Período incorreto (máximo 31 dias)", MessageBoxIcon.Exclamation) : Exit Sub

            If PodeGerarRelatConfDeTerceiros Then
                ' Users allowed to report on others may type a login; a cancelled prompt returns
                ' an empty string and aborts, and so does a name over 50 characters.
                wRelatConfLogin = InputBox("Usuário:", wpProjeto, wpLogin)
                If wRelatConfLogin = "" Or wRelatConfLogin.Length > 50 Then Exit Sub
            Else
                wRelatConfLogin = wpLogin
            End If

            wPeríodo = If(DePkr.Value.Date <> AtePkr.Value.Date, $"de {DePkr.Value.Date.ToShortDateString} a {AtePkr.Value.Date.ToShortDateString}", $"em {DePkr.Value.Date.ToShortDateString}")
            ' When the pending box is checked, the report is limited to states 3 and below.
            aRelatConf(1) = String.Format(aRelatConf(0), vbCrLf, FSqlStr(wRelatConfLogin, True, ","), FSqlData(DePkr.Value.Date, ","), FSqlData(AtePkr.Value.Date, ","), If(PendentesChk.Checked, " and LdpSituacao<=3", ""))
            ' Slot 4 holds the title, which RelatConfImpressao also uses for the HTML title and
            ' the page headers.
            aRelatConf(4) = $"Lançamentos realizados por {wRelatConfLogin} {wPeríodo} (emitido em {Format(Now, "dd/MM/yyyy HH:mm")} h)"
            If Not FDvwFill(Me, DvwLancamentos, aRelatConf) Then Exit Sub
            For nLin = 0 To DvwLancamentos.Rows.Count - 1
                DvwLancamentos.Item("seq", nLin).Value = nLin + 1
            Next : aImpressaoDvw = aRelatConf
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub RelatConfImpressao()
        Dim aSql() As String = {$"<!DOCTYPE html>{L}" +
                                $"<html lang='pt-BR'>{L}" +
                                $"  <head>{L}" +
                                $"    <meta charset='utf-8' />{L}" +
                                $"    <title>[Title]</title>{L}" +
                                $"    <style>{L}" +
                                  "      @page {margin: 1cm; size: portrait;}" + L +
                                  "      .FF   {page-break-before:always}" + L +
                                  "      *     {font: courier}" + L +
                                $"    </style>{L}" +
                                $"  </head>{L}" +
                                $"  <body><div>{L}"}
        Dim oLDP As LDP
        Dim wLinhas, wCpr As String
        Dim aSeq As New List(Of Integer)
        Dim nLinhasPorPag As Integer = 9, nQte As Integer = 0, nVr As Decimal = 0.00D, wForm As Form
        Try
            sbHtml = New StringBuilder
            sbHtml.Append(aSql(0).Replace("[Title]", aRelatConf(4)))

            ' With nothing selected, every row is printed.
            If DvwLancamentos.SelectedRows.Count = 0 Then FDvwSelectAll(DvwLancamentos)
            wForm = Me : FFrmWait(wForm)
            ' Selection order is not row order, so the indices are sorted to print entries in grid
            ' order.
            For Each Linha As DataGridViewRow In DvwLancamentos.SelectedRows : aSeq.Add(Linha.Index) : Next : aSeq.Sort()
            For nLin As Integer = 0 To aSeq.Count - 1
                ' Reloads each entry by its number so that account, history, value, state and
                ' remittance come from the entry object instead of the grid.
                oLDP = New LDP(FInteiro(DvwLancamentos("lanç", aSeq(nLin)).Value))
                If {Publico.ETipoPixFormaPagamento.C01Transferencia, Publico.ETipoPixFormaPagamento.C02DOC, Publico.ETipoPixFormaPagamento.C03TED, Publico.ETipoPixFormaPagamento.C20PixConta}.Contains(oLDP.TipoPix) Then
                    ' The TipoPix value indexes this array, so only positions 1, 2, 3 and 20 give
                    ' a label; types outside the list above use the barcode line.
                    wCpr = $"Rec p/{ {"", "TEF", "DOC", "TED", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "PIX"}(oLDP.TipoPix)}{FInteiroMask(FInteiro(DvwLancamentos("conta rec", aSeq(nLin)).Value), 0, False).PadLeft(11)} Banco {FInteiroMask(DvwLancamentos("bco rec", aSeq(nLin)).Value, 3, True)}  " +
                           $"Ag {FTexto(DvwLancamentos("ag rec", aSeq(nLin)).Value, 0).PadRight(8)}{If(FInteiro(DvwLancamentos("tp rec", aSeq(nLin)).Value) = 1, "cc", "cp")} " +
                           $"{FTexto(DvwLancamentos("cta rec", aSeq(nLin)).Value, 0)}{L}"
                Else
                    wCpr = $"{"Cód.barras".PadRight(21)}{JalviRenFunctions.FCodigoBarrasMask(FTexto(DvwLancamentos("pix/conta/cód.barras", aSeq(nLin)).Value, 0))}{L}"
                End If
                ' The one-element array indexed at 0 is simply the text block for this entry:
                ' payer, receiver, the transfer or barcode line, history, then value and state.
                wLinhas = {$"Pagador{FInteiroMask(FInteiro(DvwLancamentos("cód pag", aSeq(nLin)).Value), 0, False).PadLeft(13)} {FTexto(DvwLancamentos("pagador", aSeq(nLin)).Value, 0)}{L}" +
                           $"Conta pag{FInteiroMask(oLDP.CtaConta, 0, False).PadLeft(11)} Banco {FInteiroMask(DvwLancamentos("bco pag", aSeq(nLin)).Value, 3, True)}  " +
                           $"Ag {FTexto(DvwLancamentos("ag pag", aSeq(nLin)).Value, 0).PadRight(8)}{If(FInteiro(DvwLancamentos("tp pag", aSeq(nLin)).Value) = 1, "cc", "cp")} " +
                           $"{FTexto(DvwLancamentos("cta pag", aSeq(nLin)).Value, 0)}  tit {FTexto(DvwLancamentos("cód tit", aSeq(nLin)).Value, 0)}{L}" +
                           $"Recebedor {FInteiroMask(FInteiro(DvwLancamentos("cód rec", aSeq(nLin)).Value), 0, False).PadLeft(10)} {FTexto(DvwLancamentos("recebedor", aSeq(nLin)).Value, 0)}{L}" + wCpr +
                           $"Histórico {FInteiroMask(oLDP.Historico, 0, False).PadLeft(10)} {FTexto(DvwLancamentos("descrição", aSeq(nLin)).Value, 0)}{L}" +
                           $"Lançamento{FInteiroMask(oLDP.Lancamento, 0, False).PadLeft(10)} Data {oLDP.Data.ToShortDateString}  R$ {FdecimalMask(oLDP.Valor, True, False, 0)}" +
                           $"  Sit {oLDP.Situacao.ToString()}{If(oLDP.Remessa = 0, "", $"  Rem {Format(oLDP.Remessa, "###.###")}")}  {Format(oLDP.LancadoEm, "dd/MM/yyyy HH:mm")} h"}(0)
                ' A header starts every 9 entries (nLin 0, 9, 18...). Page number Int((nLin+9)/9)
                ' gives 2 at nLin 9, and the total Int((count+8)/9) gives 2 pages for 10 entries.
                ' Every header after the first carries the FF class, which forces a page break.
                If (nLin + 1) Mod nLinhasPorPag = 1 Then
                    sbHtml.Append(If(nLin = 0, "    <h4><pre>", $"{L}    <h4 Class='FF'><pre>"))
                    sbHtml.Append($"{aRelatConf(4)} pág {Int((nLin + nLinhasPorPag) / nLinhasPorPag)}/" + $"{Int((aSeq.Count + (nLinhasPorPag - 1)) / nLinhasPorPag)}</pre></h4><pre>{L}")
                Else
                    sbHtml.Append($"{L}{L}")
                End If
                sbHtml.Append(wLinhas) : nQte += 1 : nVr += FDecimal(oLDP.Valor)
            Next : sbHtml.Append($"{L}{L}<b>Pagamentos{nQte.ToString.PadLeft(10)} {FdecimalMask(nVr, True, True, 0)}</b></pre></div></body></html>")

            FExibirHtml(sbHtml.ToString)
            ' The builder is cleared after display so the report text is not kept between runs.
            sbHtml.Clear() : DvwLancamentos.ClearSelection()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        wForm = Me : FFrmDefault(wForm, False)
    End Sub

    Private Sub FRMLDPI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the form's settings along with the three folder paths joined by "|".
        FFrmSaveWLS(Me, $"{PastaRemessas}|{PastaDarfGps}|{PastaNfPrestadores}")
    End Sub

    Private Sub OcultarImagem()
        ImagemPbx.Visible = False
        Brw.Visible = False
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' The search controls are re-enabled on every click, whichever layer is closed.
        SituacaoCbx.Enabled = True : PesquisarBtn.Enabled = True
        ' Each check undoes only the topmost open layer and exits, so the form needs several
        ' clicks to close: image, search grid, entries grid, remittance text, investments grid,
        ' then the main grids.
        If ImagemPbx.Visible Or Brw.Visible Then OcultarImagem() : Exit Sub
        If DvwPesquisa.Rows.Count > 0 Then FDvwClear(DvwPesquisa) : Exit Sub
        If DvwLancamentos.Rows.Count > 0 Then FDvwClear(DvwLancamentos) : LancamentosTxt.Text = "" : Exit Sub
        If RemessaTxt.Visible Then RemessaTxt.Visible = False : DvwPagamentos.Visible = True : Exit Sub
        If DvwAplicacoes.Visible Then DvwAplicacoes.Visible = False : Exit Sub
        ' Returns the form to its initial search state with the first situation selected.
        If DvwResumo.Visible Or DvwPagamentos.Visible Or Not PesquisarBtn.Enabled Then Inicializar() : SituacaoCbx.SelectedIndex = 0 : PesquisarBtn.Enabled = True : ContaCbx.Enabled = True : SituacaoCbx.Enabled = True : Exit Sub
        ' Users allowed to pay see the payments/transfers group again before the next click closes
        ' the form.
        If PodeRealizarPagamentosTransferencias And Not PagamentosTransferenciasGbx.Visible Then PagamentosTransferenciasGbx.Visible = True : Exit Sub
        Close() : Exit Sub
    End Sub

End Class
