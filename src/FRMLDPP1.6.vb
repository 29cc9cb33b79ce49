' Pays the payment rows selected in DvwPagamentos from the account chosen in ContaCbx. Pagar runs
' guard checks, then walks the selected rows once to check bank data, count PIX and TED rows,
' total the BLT (partner) rows and split released from unreleased credits, writing each finding
' into the obs column. After the user confirms, it walks the same rows again and runs one T-SQL
' batch per row, built from a single template; the batch works out the fee and marks the entry
' either for remittance or as paid. Counters such as wQuantLiberados, wQuantOutros and iRowIndex
' are declared outside this method, so they are reset or overwritten here on each call.
Imports System.Collections.Generic ' List

Partial Public Class FRMLDPP1
  Inherits System.Windows.Forms.Form

  Private Sub Pagar()

    Try
      If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
      If DvwPagamentos.SelectedRows.Count = 0 Then FMsg("Indique os pagamentos a serem feitos", MessageBoxIcon.Warning) : Exit Sub
      Dim wEmpresa As Integer
      Dim wBanco As Integer
      Dim wAgencia As String
      Dim wConta As String
      Dim wCelular As String, wNascimento As Date
      Dim wEmail As String
      Dim wPix As Boolean, wTipoPix As Integer, wPixChave As String
      Dim wMsgBoleteiros As String = ""
      Dim wQuant As Integer = 0
      Dim wValorParceiros As Decimal = 0
      Dim wSemCelular As Integer
      Dim wSemNascimento As Integer
      Dim wSemConta As Integer
      Dim wComErro As Integer
      Dim wPagos As Integer
      Dim wQuantPix As Integer
      Dim wQuantTed As Integer

      Dim wPrefixoBene As Integer, wContratoBene As Integer
      Dim wValorBene As Decimal

      ' Reset the running totals for this batch, because they live outside the method and would
      ' otherwise carry over from an earlier call.
      lLancamentos.Clear()
      wQuantOutros = 0 : wValorOutros = 0.00D
      wQuantLiberados = 0 : wValorLiberados = 0.00D
      wQuantPix = 0
      wQuantTed = 0

      iConta = -1
      ' These five columns are exactly the ones the two loops below write. Blocking a sort on them
      ' means writing a value cannot move rows away from the iRowIndex values in use.
      If DvwPagamentos.SortedColumn IsNot Nothing Then
        If {"situação", "cta.pagto", "pago em", "pago por", "obs"}.Contains(DvwPagamentos.SortedColumn.Name) Then
          FMsg(String.Format("Não é possível registrar pagamentos{0}com o grid ordenado por:{0}{0}situação{0}cta.pagto{0}pago em{0}pago por{0}obs{0}{0}ordene por outra coluna", vbCrLf), MessageBoxIcon.Warning) : Exit Sub
        End If
      End If
      ' Index 0 of the combo is the "select" placeholder. The chosen account number comes from
      ' lCtaConta at the same index.
      If ContaCbx.SelectedIndex = 0 Then FMsg("Selecione a conta a ser debitada", MessageBoxIcon.Warning) : Exit Sub
      ' Looks up the position of that account in lCTA; if several entries match, the last one
      ' wins. iConta stays -1 when nothing matches, which the next line catches.
      For wIndice As Integer = 0 To lCTA.Count - 1
        If lCTA(wIndice).Conta = lCtaConta(ContaCbx.SelectedIndex) Then iConta = wIndice
      Next
      If iConta < 0 Then FMsg("Conta para pagamento não localizada", MessageBoxIcon.Warning) : Exit Sub
      If BaixarSemRemessaChk.Checked Then
        ' Re-validates the typed payment date. A Tag containing "ERRO" afterwards marks a bad
        ' date.
        STxtLostFocus(PagamentoTxt)
        If PagamentoTxt.Tag.ToString.Contains("ERRO") Then FMsg("Data de pagamento incorreta", MessageBoxIcon.Warning) : Exit Sub
        If FYesNo("Quer realmente baixar sem gerar remessa bancária?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
      End If
      For Each row As DataGridViewRow In DvwPagamentos.SelectedRows
        iRowIndex = row.Index
        ' BLT rows are listed for the partner confirmation. Each is shown by contract number, or
        ' by prefix when the contract is 0, padded to at least three digits: contract 7 shows
        ' "007".
        If FTexto(DvwPagamentos.Item("BLT", iRowIndex).Value, 0) = "S" Then
          wPrefixoBene = FInteiro(DvwPagamentos.Item("prefixo", iRowIndex).Value)
          wContratoBene = FInteiro(DvwPagamentos.Item("contrato", iRowIndex).Value)
          wValorBene = Fdecimal(DvwPagamentos.Item("valor", iRowIndex).Value)
          wMsgBoleteiros &= String.Format("{0}{1}{2}{3}", vbCrLf, Format(If(wContratoBene = 0, wPrefixoBene, wContratoBene), "#000"), vbTab, FdecimalMask(wValorBene, True, True, 0))
          wQuant += 1
          wValorParceiros += wValorBene
        End If
        If FBoolean(DvwPagamentos.Item("usar PIX", iRowIndex).Value) Then
          wQuantPix += 1
        Else
          wQuantTed += 1
        End If
        wEmpresa = FInteiro(DvwPagamentos.Item("emp", iRowIndex).Value)
        wBanco = FInteiro(DvwPagamentos.Item("banco", iRowIndex).Value)
        wLancamento = FInteiro(DvwPagamentos.Item("lançamento", iRowIndex).Value)
        wValor = Fdecimal(DvwPagamentos.Item("valor", iRowIndex).Value)
        wSituacao = FInteiro(DvwPagamentos.Item("situação", iRowIndex).Value)
        wAgencia = FTexto(DvwPagamentos.Item("agência/dv", iRowIndex).Value, 0)
        wConta = FTexto(DvwPagamentos.Item("conta/dv", iRowIndex).Value, 0)
        wCelular = FTexto(DvwPagamentos.Item("celular", iRowIndex).Value, 0)
        ' A database null birth date becomes DateTime.MinValue, which serves as the "missing"
        ' marker tested further down.
        wNascimento = If(IsDBNull(DvwPagamentos.Item("nascimento", iRowIndex).Value), DateTime.MinValue, FData(DvwPagamentos.Item("nascimento", iRowIndex).Value, False))
        wPix = FBoolean(DvwPagamentos.Item("usar PIX", iRowIndex).Value)
        wTipoPix = FInteiro(DvwPagamentos.Item("tipo PIX", iRowIndex).Value)
        wPixChave = FTexto(DvwPagamentos.Item("chave PIX", iRowIndex).Value, 0)
        DvwPagamentos.Item("Obs", iRowIndex).Value = ""
        ' The bank checks are skipped only for rows that use PIX with tipo PIX 20. Every other row
        ' goes through them.
        If Not wPix Or Not wTipoPix = 20 Then
          ' Only the first matching branch applies. The agency DV check needs the debit account's
          ' bank code and the row's bank both to be 237, with BradescoObrigarDvAgencia set.
          If lCTA(iConta).BcoCodigo = 237 And wBanco = 237 And BradescoObrigarDvAgencia And Not wAgencia.Contains("-") Then
            DvwPagamentos.Item("obs", iRowIndex).Value = "agência sem DV"
            wComErro += 1
          ElseIf wBanco = 5258 Then
            If wCelular = "" Then
              DvwPagamentos.Item("obs", iRowIndex).Value = "s/celular"
              wSemCelular += 1
            End If
          ElseIf wBanco = 5305 Then
            ' A missing birth date only warns when paying without a remittance. Otherwise it
            ' counts as an error and stops the batch.
            If wNascimento = DateTime.MinValue Then
              DvwPagamentos.Item("obs", iRowIndex).Value = "s/nascimento"
              wSemNascimento += If(BaixarSemRemessaChk.Checked, 1, 0)
              wComErro += If(BaixarSemRemessaChk.Checked, 0, 1)
            End If
          ElseIf wConta = "" And wPixChave = "" Then
            DvwPagamentos.Item("obs", iRowIndex).Value = "s/conta"
            wSemConta += 1
          End If
        End If
        ' Runs after the bank checks, so a row that is not released gets its situation text in
        ' obs, replacing any check message. Rows with the obs values listed below are counted as
        ' released; any row not released is counted apart, and stops the batch.
        If Not wSituacao = LDP.ELdpSituacao.Liberado_Pagto Then DvwPagamentos.Item("obs", iRowIndex).Value = LDP.aLdpSituacao(wSituacao)
        ' "agência sem DV" is not in this list, so such rows count neither as released nor as
        ' other; they have already stopped the batch through wComErro.
        If {"", "s/conta", "s/celular", "s/nascimento"}.Contains(FTexto(DvwPagamentos.Item("obs", iRowIndex).Value, 0)) Then
          wQuantLiberados += 1 : wValorLiberados += wValor
        ElseIf Not wSituacao = LDP.ELdpSituacao.Liberado_Pagto Then
          wQuantOutros += 1 : wValorOutros += wValor
        End If
      Next

      ' Messages follow a fixed order. The birth-date warning comes first, then any error stops,
      ' then the account and mobile warnings are shown, and finally any unreleased credit stops
      ' the batch.
      If wSemNascimento > 0 Then FMsg(If(wSemNascimento = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", wSemNascimento)) & " sem nascimento cadastrado", MessageBoxIcon.Warning)
      If wComErro > 0 Then FMsg(If(wComErro = 1, "Existe 1 pagamento com erro", String.Format("Existem {0} pagamentos com erro", wComErro)), MessageBoxIcon.Warning)
      If wComErro > 0 Then Exit Sub
      If wSemConta > 0 Then FMsg(If(wSemConta = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", wSemConta)) & " sem conta cadastrada", MessageBoxIcon.Warning)
      If wSemCelular > 0 Then FMsg(If(wSemCelular = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", wSemCelular)) & " sem celular cadastrado", MessageBoxIcon.Warning)
      If wQuantOutros > 0 Then FMsg(String.Format("Créditos não liberados:{0}{0}{1} / {2} ", vbCrLf, wQuantOutros, FdecimalMask(wValorOutros, True, True, 0)), MessageBoxIcon.Warning)
      If wQuantOutros > 0 Then Exit Sub

      ' Partner payments need an extra confirmation when there is more than one of them, or when
      ' ConfirmacaoParaPagamentoIndividualDeBoleteiro asks for it even for a single one. The
      ' default button is No.
      If wQuant > 0 And (wQuant > 1 Or ConfirmacaoParaPagamentoIndividualDeBoleteiro) Then
        If wQuant = 1 Then
          wMsgBoleteiros = String.Format("Confirma pagto deste parceiro?{0}{1}", vbCrLf, wMsgBoleteiros)
        Else
          wMsgBoleteiros = String.Format("Confirma {0} pagtos de parceiros {1}?{2}{3}", FInteiro(wQuant), FdecimalMask(wValorParceiros, True, True, 0), vbCrLf, wMsgBoleteiros)
        End If
        If FYesNo(wMsgBoleteiros, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
      End If

      ' The final confirmation defaults to Yes, unlike the earlier prompts.
      If FYesNo(String.Format("Créditos: {0} / {1}{2}{3}Confirma o pagamento?", wQuantLiberados, FdecimalMask(wValorLiberados, True, True, 0), vbCrLf, vbCrLf), MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub

      FFrmWait(Me)
      ' Template for one row: {0} is a line break, {1}..{6} are the entry, account, payment
      ' moment, e-mail flag, login and fee flag, and {7} is the electronic-payment source. The
      ' literal "SysDateTime()," passed for {3} shows that each value brings its own trailing
      ' comma. The batch acts only on an entry with histórico 201 in situation 2. It returns '' on
      ' success and a message otherwise, and rolls back on any SQL error.
      Dim wScalar As String = {
      "begin try{0}" &
      "  begin tran{0}" &
      "    declare @Lancamento           int={1}{0}" &
      "            @ContaPgto            int={2}{0}" &
      "            @Deposito             int,{0}" &
      "            @Data                 date,{0}" &
      "            @ValorPagto           numeric(12,2)=0.00,{0}" &
      "            @HistPagto            smallint=201,{0}" &
      "            @HistTarifa           smallint=113,{0}" &
      "            @Descricao            varchar(60),{0}" &
      "            @Matricula            int,{0}" &
      "            @Prefixo              int,{0}" &
      "            @Banco                smallint=NULL,{0}" &
      "            @ValorLancado         numeric(12,2)=0.00,{0}" &
      "            @ValorTarifa          numeric(12,2)=0.00,{0}" &
      "            @ValorCreditar        numeric(12,2)=0.00,{0}" &
      "            @Pagamento            datetime={3}{0}" &
      "            @EmailEnvio           bit={4}{0}" &
      "            @LancadoPor           varchar(50)={5}{0}" &
      "            @LancadoEm            datetime=SysDateTime(),{0}" &
      "            @CobrarTarifa         char(1)={6}{0}" &
      "            @Situacao             tinyint=1,{0}" &
      "            @Empresa              tinyint,{0}" &
      "            @ComPgtoEletronico    bit,{0}" &
      "            @SituacaoLiberado     tinyint=2,{0}" &
      "            @SituacaoGerarRemessa tinyint=3,{0}" &
      "            @SituacaoPago         tinyint=7{0}{0}" &
      "    select  @Deposito=LdpDeposito, @Data=LdpData, @ValorPagto=LdpValor, @Descricao=HtrDescricao, @Matricula=LdpMatricula,{0}" &
      "            @Prefixo=LdpPrefixo, @Empresa=MtrEmpresa, @Banco=MtrBanco, @ComPgtoEletronico={7} from TB_LDP{0}" &
      "            left join TB_MTR on MtrMatricula=LdpMatricula {0}" &
      "            left join TB_HTR on HtrHistorico=@HistTarifa{0}" &
      "            left join TB_CTA on CtaConta=@ContaPgto{0}" &
      "            where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao=@SituacaoLiberado{0}{0}" &
      "    if IsNull(@Deposito,0)=0{0}" &
      "            select 'Pagamento não realizado'{0}" &
      "    else{0}" &
      "       begin{0}" &
      "         if @CobrarTarifa='S' and @Banco not in (select CtaBcoCodigo from TB_CTA where CtaRepasses=1){0}" &
      "            select @ValorTarifa=cast(OcrOcorrencia as numeric(12,2)) from TB_OCR where OcrTabela='DIVERSOS' and OcrCHave='Tarifa DOC/TED'{0}" &
      "         select @ValorLancado=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}" &
      "         set @ValorCreditar=@ValorPagto+@ValorLancado-@ValorTarifa{0}" &
      "         if @ValorCreditar>0{0}" &
      "            begin{0}" &
      "              if @ValorLancado<>@ValorTarifa and @ValorLancado>0 delete from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}" &
      "              if @ValorLancado<>@Valortarifa and @ValorTarifa>0{0}" &
      "                 insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpSituacao, LdpEmpresa){0}" &
      "                        values (@Deposito, @Data, @ValorTarifa, @HistTarifa, @Descricao, @Empresa, @Matricula, @Prefixo, @LancadoPor, @LancadoEm, @Situacao, @Empresa){0}" &
      "              if @ComPgtoEletronico=1{0}" &
      "                 update TB_LDP set LdpValor=@ValorCreditar, LdpCtaConta=@ContaPgto, LdpSituacao=@SituacaoGerarRemessa, LdpEmailEnvio=@EmailEnvio where LdpLancamento=@Lancamento{0}" &
      "              else{0}" &
      "                 update TB_LDP set LdpValor=@ValorCreditar, LdpCtaConta=@ContaPgto, LdpSituacao=@SituacaoPago, LdpPagoPor=@LancadoPor, LdpPagoEm=@LancadoEm,{0}" &
      "                                   LdpPagamento=@Pagamento, LdpEmailEnvio=@EmailEnvio where LdpLancamento=@Lancamento{0}" &
      "              select ''{0}" &
      "            end{0}" &
      "         else{0}" &
      "            select 'Valor insuficiente para cobrar tarifa DOC/TED'{0}" &
      "       end{0}" &
      "  commit tran{0}" &
      "end try{0}" &
      "begin catch{0}" &
      "  rollback tran{0}" &
      "  select 'Pagamento não realizado (ERRO)'{0}" &
      "end catch{0}"}(0)

      ' Each row runs in its own transaction. If an exception stops the loop, the rows already
      ' committed stay paid.
      For Each row As DataGridViewRow In DvwPagamentos.SelectedRows
        iRowIndex = row.Index
        wLancamento = FInteiro(DvwPagamentos.Item("lançamento", iRowIndex).Value)
        wEmail = FTexto(DvwPagamentos.Item("e-mail", iRowIndex).Value, 0)
        ' {7} is either the literal 0, which always takes the "paid" branch, or the
        ' CtaComPgtoEletronico column read from the joined TB_CTA row, which sends electronic
        ' accounts to situation 3 (generate remittance). In the batch, the amount credited is
        ' payment + existing fee entry − new fee. For example, with 100.00 paid, no existing fee
        ' and a fee of 8.50, the entry becomes 91.50 and a fee entry is inserted. If it holds
        ' 91.50 with an existing 8.50 fee and the fee is still 8.50, it stays 91.50 and no entry
        ' is touched.
        wUpdate = String.Format(wScalar, vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(lCtaConta(ContaCbx.SelectedIndex), ",", True), If(BaixarSemRemessaChk.Checked, FSqlData(PagamentoTxt.Text, ","), "SysDateTime(),"), FSqlNumeric(0, ",", wEmail = ""), FSqlStr(wpLogin, True, ","), FSqlStr(If(CobrarTarifaTedChk.Checked, "S", "N"), True, ","), If(BaixarSemRemessaChk.Checked, "0", "CtaComPgtoEletronico"))
        ' An empty scalar means success. Any other text is the reason shown in obs.
        wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
        DvwPagamentos.Item("obs", iRowIndex).Value = If(wStatus = "", "pago", wStatus)
        wPagos += If(wStatus = "", 1, 0)
        ' wComErro is zero on entry here, because any earlier error ended the method, so this now
        ' counts only SQL failures.
        wComErro += If(wStatus = "", 0, 1)
        If wStatus = "" Then
          DvwPagamentos.Item("situação", iRowIndex).Value = LDP.ELdpSituacao.Pago
          DvwPagamentos.Item("cta.pagto", iRowIndex).Value = lCtaConta(ContaCbx.SelectedIndex)
          DvwPagamentos.Item("pago em", iRowIndex).Value = If(BaixarSemRemessaChk.Checked, CDate(PagamentoTxt.Text), Now)
          DvwPagamentos.Item("pago por", iRowIndex).Value = wpLogin
        End If
      Next
      ' After a clean run with a remittance, the grid is reloaded. After a single clean payment
      ' without a remittance, the cursor moves on to the next row instead.
      If wComErro > 0 Then
        FMsg(String.Format("Verifique: houve erro em {0} lançamento(s)", wComErro), MessageBoxIcon.Warning)
        PagarGerarRemessaBtn.Enabled = False
      ElseIf Not BaixarSemRemessaChk.Checked Then
        Pesquisar("")
      ElseIf DvwPagamentos.SelectedRows.Count = 1 And wPagos = 1 Then
        Dim wCurrentCell = DvwPagamentos.CurrentCell
        If wCurrentCell.RowIndex < DvwPagamentos.Rows.Count - 1 Then
          ' The selection mode is switched to FullRowSelect briefly, so setting the current cell
          ' selects the whole next row, and is then restored.
          DvwPagamentos.SelectionMode = DataGridViewSelectionMode.FullRowSelect
          DvwPagamentos.CurrentCell = DvwPagamentos.Item("obs", wCurrentCell.RowIndex + 1)
          DvwPagamentos.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        End If
      End If
    Catch ex As Exception
      ' Any exception lands here. The wait cursor and the controls are restored below on every
      ' path, including early exits from the checks.
      FErro(ex, Me, "")
    End Try
    FFrmDefault(Me, False)
    PesquisarBtn.Enabled = True
    ContaCbx.Enabled = True
    SituacaoCbx.Enabled = True
  End Sub

End Class
