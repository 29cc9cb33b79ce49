' Registers payments for the grid rows the user has selected. Either they are queued for a bank
' remittance file, or they are written off directly on a date the user enters. Before any database
' write, a first pass over the selection checks each row, writes a note into its "obs" cell and
' totals the released and blocked rows in form-level counters. After the confirmation prompts, a
' second pass runs one transactional SQL batch per row, adjusting any DOC/TED fee entry and moving
' the row's status. The grid is then refreshed, or the cursor advances. The wait state is always
' cleared at the end, and the search and filter controls are re-enabled.
Partial Public Class FRMLDPI1
  Inherits System.Windows.Forms.Form

  Private Sub Pagar()
    Try
      If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
      If DvwPagamentos.SelectedRows.Count = 0 Then
        FMsg("Indique os pagamentos a serem feitos", MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      ' These totals are form fields, not locals, so they are reset here to keep counts from an
      ' earlier call out of this run's messages and confirmation.
      lLancamentos.Clear()
      wQuantOutros = 0
      wValorOutros = 0
      wQuantLiberados = 0
      wValorLiberados = 0
      ' Both loops write into these columns by row index, and a grid sorted by one of them could
      ' reorder rows while those cells change.
      If DvwPagamentos.SortedColumn IsNot Nothing Then
        If {"situação", "cta.pagto", "pago em", "pago por", "obs"}.Contains(DvwPagamentos.SortedColumn.Name) Then
          FMsg("Não é possível registrar pagamentos{0}com o grid ordenado por:{0}{0}situação{0}cta.pagto{0}pago em{0}pago por{0}obs{0}{0}ordene por outra coluna", MessageBoxIcon.Exclamation)
          Exit Sub
        End If
      End If
      If ContaCbx.SelectedIndex = 0 Then
        FMsg("Selecione a conta a ser debitada", MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      ' The chosen debit account is kept in cCFJ. The first pass reads its Banco, and the second
      ' pass and the grid refresh read its ContaId.
      cCFJ = New CFJ(ContaCbx.SelectedItem, True)
      If cCFJ.StatusLeitura = CFJ.EStatusLeitura.NãoEncontrado Then
        FMsg(String.Format("Conta não localizada: {0}", ContaCbx.SelectedItem), MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      If BaixarSemRemessaChk.Checked Then
        ' Runs the date field's validation explicitly so that its Tag reflects the current text
        ' even if the field never lost focus.
        STxtLostFocus(PagoEmTxt)
        If PagoEmTxt.Tag.ToString.Contains("ERRO") Then
          FMsg("Data de pagamento incorreta", MessageBoxIcon.Exclamation)
          Exit Sub
        End If
        If FYesNo("Quer realmente baixar sem gerar remessa bancária?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
      End If
      Dim wEmp As Integer
      Dim wBco As Integer
      Dim wAgc, wConta, wEmail, wCelular As String
      Dim wNasc As Date
      Dim nRowSC As Integer = 0
      Dim nRowSF As Integer = 0
      Dim nRowSN As Integer = 0
      Dim nRowSB As Integer = 0
      Dim wQuantLiberadosBoletinho As Integer = 0
      Dim wValorLiberadosBoletinho As Decimal = 0
      Dim wTextoLiberados As String = ""
      ' The first pass only checks and tallies, with no database writes. Its notes in "obs" decide
      ' below whether the run can continue.
      For Each Linha As DataGridViewRow In DvwPagamentos.SelectedRows
        iRowIndex = Linha.Index
        ' Rows flagged "S" are listed in the partner confirmation. Each line shows the contract,
        ' or the prefix when the contract is 0, padded to three digits. For example, prefix 42
        ' with contract 0 is listed as "042" followed by a tab and the value.
        If FTexto(DvwPagamentos("BLT", iRowIndex).Value, 0) = "S" Then
          Dim wPref_ As Integer = FInteiro(DvwPagamentos("prefixo", iRowIndex).Value)
          Dim wCntr_ As Integer = FInteiro(DvwPagamentos("contrato", iRowIndex).Value)
          Dim wValr_ As Decimal = Fdecimal(DvwPagamentos("valor", iRowIndex).Value)
          wTextoLiberados += String.Format("{0}{1}{2}{3}", vbCrLf, Format(If(wCntr_ = 0, wPref_, wCntr_), "#000"), vbTab, FdecimalMask(wValr_, True, True, 0))
          wQuantLiberadosBoletinho += 1
          wValorLiberadosBoletinho += wValr_
        End If
        wEmp = FInteiro(DvwPagamentos("emp", iRowIndex).Value)
        wBco = FInteiro(DvwPagamentos("banco", iRowIndex).Value)
        wLancamento = FInteiro(DvwPagamentos("lançamento", iRowIndex).Value)
        wValor = Fdecimal(DvwPagamentos("valor", iRowIndex).Value)
        wSituacao = FInteiro(DvwPagamentos("situação", iRowIndex).Value)
        wAgc = FTexto(DvwPagamentos("agência/dv", iRowIndex).Value, 0)
        wConta = FTexto(DvwPagamentos("conta/dv", iRowIndex).Value, 0)
        wCelular = FTexto(DvwPagamentos("celular", iRowIndex).Value, 0)
        wNasc = If(IsDBNull(DvwPagamentos("nascimento", iRowIndex).Value), Nothing, FData(DvwPagamentos("nascimento", iRowIndex).Value, False))
        ' Clears any note from an earlier run so that only this run's findings drive the checks
        ' below.
        DvwPagamentos("obs", iRowIndex).Value = ""
        ' A missing agency check digit is only an error when both the debit account and the payee
        ' are with bank 237 and the setting requires it. Because of the ElseIf, a missing account
        ' is noted only when the agency passed.
        If cCFJ.Banco = 237 And wBco = 237 And BradescoObrigarDvAgencia And Not wAgc.Contains("-") Then
          DvwPagamentos("obs", iRowIndex).Value = "agência sem DV"
          nRowSB += 1
        ElseIf wConta = "" Then
          DvwPagamentos("obs", iRowIndex).Value = "s/conta"
          nRowSC += 1
        End If
        ' A status other than released replaces any earlier note with that status's text. Such
        ' rows then fall into the blocked totals below.
        If Not (wSituacao = LDP.ELdpSituacao.Liberado) Then DvwPagamentos("obs", iRowIndex).Value = LDP.aLdpSituacao(wSituacao)
        ' A row with no note, or only a missing-account note, counts as released. A row marked
        ' "agência sem DV" is counted in neither total.
        If {"", "s/conta", "s/celular", "s/nascimento"}.Contains(FTexto(DvwPagamentos("obs", iRowIndex).Value, 0)) Then
          wQuantLiberados += 1
          wValorLiberados += wValor
        ElseIf Not (wSituacao = LDP.ELdpSituacao.Liberado) Then
          wQuantOutros += 1
          wValorOutros += wValor
        End If
      Next
      If nRowSN > 0 Then FMsg((If(nRowSN = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", nRowSN))) + " sem nascimento cadastrado", MessageBoxIcon.Exclamation)
      If nRowSB > 0 Then FMsg(If(nRowSB = 1, "Existe 1 pagamento com erro", String.Format("Existem {0} pagamentos com erro", nRowSB)), MessageBoxIcon.Exclamation)
      ' Agency errors stop the whole run before any prompt. Missing accounts below only warn.
      If nRowSB > 0 Then Exit Sub
      If nRowSC > 0 Then FMsg((If(nRowSC = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", nRowSC))) + " sem conta cadastrada", MessageBoxIcon.Exclamation)
      If nRowSF > 0 Then FMsg((If(nRowSF = 1, "Existe 1 pagamento", String.Format("Existem {0} pagamentos", nRowSF))) + " sem celular cadastrado", MessageBoxIcon.Exclamation)
      If wQuantOutros > 0 Then FMsg(String.Format("Pagamentos não liberados:{0}{0}{1} / {2} ", vbCrLf, wQuantOutros, FdecimalMask(wValorOutros, True, True, 0)), MessageBoxIcon.Exclamation)
      ' Any selected row that is not released blocks the whole batch. Nothing is paid partially at
      ' this stage.
      If wQuantOutros > 0 Then Exit Sub
      If wQuantLiberadosBoletinho > 0 Then
        ' A single partner payment asks for confirmation only when the setting requires it. Two or
        ' more always ask.
        If wQuantLiberadosBoletinho > 1 Or ConfirmacaoParaPagamentoIndividualDeBoleteiro Then
          If wQuantLiberadosBoletinho = 1 Then
            wTextoLiberados = String.Format("Confirma pagto deste parceiro?{0}{1}", vbCrLf, wTextoLiberados)
          Else
            wTextoLiberados = String.Format("Confirma {0} pagtos de parceiros {1}?{2}{3}", FInteiro(wQuantLiberadosBoletinho), FdecimalMask(wValorLiberadosBoletinho, True, True, 0), vbCrLf, wTextoLiberados)
          End If
          If FYesNo(wTextoLiberados, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        End If
      End If
      ' This final prompt defaults to Yes, while the earlier risky prompts default to No.
      If FYesNo(String.Format("Pagamentos: {0} / {1}{2}{3}Confirma o pagamento?", wQuantLiberados, FdecimalMask(wValorLiberados, True, True, 0), vbCrLf, vbCrLf), MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
      FFrmWait(Me)
      ' Placeholders: {0} is the line break, {1} the entry number, {2} the debit account id, {3}
      ' the payment datetime, {4} the e-mail flag, {5} the login, {6} "S" or "N" for charging the
      ' fee, and {7} either the constant 0 or the account's CtaComPgtoEletronico column. The batch
      ' reads only rows with history 201 and status 2. The amount credited is the payment plus any
      ' existing fee entry minus the current fee. For example, a payment of 500.00 with no
      ' existing fee entry and a fee of 10.00 credits 490.00 and inserts a 10.00 fee entry. A
      ' result of zero or less returns a message instead. An empty string means success.
      ' Electronic accounts move to status 3, and others move to 7 with the payer and time
      ' recorded.
      Const cUpdate0 As String = "begin try{0}  begin tran{0}    declare @Lancamento           int={1}{0}            @ContaPgto            int={2}{0}            @Deposito             int,{0}" +
            "            @Data                 date,{0}            @ValorPagto           numeric(12,2)=0.00,{0}            @HistPagto            smallint=201,{0}            @HistTarifa           smallint=129,{0}            @Descric" +
            "ao            varchar(60),{0}            @Matricula            int,{0}            @Prefixo              int,{0}            @ValorLancado         numeric(12,2)=0.00,{0}            @ValorTarifa          numeric(" +
            "12,2)=0.00,{0}            @ValorCreditar        numeric(12,2)=0.00,{0}            @Pagamento            datetime={3}{0}            @EmailEnvio           bit={4}{0}            @LancadoPor           varchar(5" +
            "0)={5}{0}            @LancadoEm            datetime=SysDateTime(),{0}            @CobrarTarifa         char(1)={6}{0}            @Situacao             tinyint=1,{0}            @Empresa              tinyint,{0}   " +
            "         @ComPgtoEletronico    bit,{0}            @SituacaoLiberado     tinyint=2,{0}            @SituacaoGerarRemessa tinyint=3,{0}            @SituacaoPago         tinyint=7{0}{0}    select  @Deposito=LdpDeposito, @Data=" +
            "LdpData, @ValorPagto=LdpValor, @Descricao=HtrDescricao, @Matricula=LdpMatricula,{0}            @Prefixo=LdpPrefixo, @Empresa=LdpEmpresa, @ComPgtoEletronico={7} from TB_LDP{0}            left join TB_HT" +
            "R on HtrHistorico=@HistTarifa{0}            left join TB_CTA on CtaConta=@ContaPgto{0}            where LdpLancamento=@Lancamento and LdpHistorico=@HistPagto and LdpSituacao=@SituacaoLiberado{0}{0}    if IsNull(@Deposito,0)=0{0}            select 'Pa" +
            "gamento não realizado'{0}    else{0}       begin{0}         if @CobrarTarifa='S'{0}            select @ValorTarifa=cast(OcrOcorrencia as numeric(12,2)) from TB_OCR where OcrTabela='DIVERSOS' and OcrCHave='Tarifa DOC/TED'{0}         select @ValorLa" +
            "ncado=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}         set @ValorCreditar=@ValorPagto+@ValorLancado-@ValorTarifa{0}         if @ValorCreditar>0{0}         " +
            "   begin{0}              if @ValorLancado<>@ValorTarifa and @ValorLancado>0 delete from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@HistTarifa{0}              if @ValorLancado<>@Valortarifa and @ValorTarifa>0{0}                 insert TB_LDP (LdpDeposi" +
            "to, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpSituacao, LdpEmpresa){0}                        values (@Deposito, @Data, @ValorTarifa, @HistTarifa, @Descricao, @Empresa, @Matricula, @Prefixo" +
            ", @LancadoPor, @LancadoEm, @Situacao, @Empresa){0}              if @ComPgtoEletronico=1{0}                 update TB_LDP set LdpValor=@ValorCreditar, LdpCtaConta=@ContaPgto, LdpSituacao=@SituacaoGerarRe" +
            "messa, LdpEmailEnvio=@EmailEnvio where LdpLancamento=@Lancamento{0}              else{0}                 update TB_LDP set LdpValor=@ValorCreditar, LdpCtaConta=@ContaPgto, LdpSituacao=@SituacaoPago, LdpPag" +
            "oPor=@LancadoPor, LdpPagoEm=@LancadoEm,{0}                                   LdpPagamento=@Pagamento, LdpEmailEnvio=@EmailEnvio where LdpLancamento=@Lancamento{0}              select ''{0}            end{0}         else{0}      " +
            "      select 'Valor insuficiente para cobrar tarifa DOC/TED'{0}       end{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Pagamento não realizado (ERRO)'{0}end catch{0}"
      ' Counts the rows the batch reported as successful.
      Dim wPagosRemessa As Integer = 0
      For Each Linha As DataGridViewRow In DvwPagamentos.SelectedRows
        iRowIndex = Linha.Index
        wLancamento = FInteiro(DvwPagamentos("lançamento", iRowIndex).Value)
        wEmail = FTexto(DvwPagamentos("e-mail", iRowIndex).Value, 0)
        ' Each row runs its own batch and transaction, so a failure on one row leaves the rows
        ' already processed committed. A write-off without a remittance passes "N" for the fee and
        ' 0 for electronic payment, so no fee is charged and the row goes straight to status 7.
        wUpdate = String.Format(cUpdate0, vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(cCFJ.ContaId, ",", True), If(BaixarSemRemessaChk.Checked, FSqlData(PagoEmTxt.Text, ","), "SysDateTime(),"), FSqlNumeric(0, ",", wEmail = ""), FSqlStr(wpLogin, True, ","), FSqlStr(If(BaixarSemRemessaChk.Checked, "N", "S"), True, ","), If(BaixarSemRemessaChk.Checked, "0", "CtaComPgtoEletronico"))
        wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
        DvwPagamentos("obs", iRowIndex).Value = If(wStatus = "", "pago", wStatus)
        wPagosRemessa += If(wStatus = "", 1, 0)
        ' nRowSB is reused as the failure count. It is zero on entry here, because any agency
        ' error already left the method.
        nRowSB += If(wStatus = "", 0, 1)
        If wStatus = "" Then
          DvwPagamentos("situação", iRowIndex).Value = LDP.ELdpSituacao.Pago
          DvwPagamentos("cta.pagto", iRowIndex).Value = cCFJ.ContaId
          ' The grid shows the entered date for a direct write-off, or the current time otherwise.
          DvwPagamentos("pago em", iRowIndex).Value = If(BaixarSemRemessaChk.Checked, CType(PagoEmTxt.Text, Date), Now)
          DvwPagamentos("pago por", iRowIndex).Value = wpLogin
        End If
      Next
      ' After any failure the grid is left as it is, with each row's message in "obs", and the pay
      ' button is disabled.
      If nRowSB > 0 Then
        FMsg(String.Format("Verifique: houve erro em {0} lançamento(s)", nRowSB), MessageBoxIcon.Exclamation)
        PagarGerarRemessaBtn.Enabled = False
      ElseIf BaixarSemRemessaChk.Checked = False Then
        ' After a remittance run the search is repeated so the grid reloads the updated statuses.
        Pesquisar("")
      ElseIf DvwPagamentos.SelectedRows.Count = 1 And wPagosRemessa = 1 Then
        ' After writing off a single row directly, the cursor moves to the next row. FullRowSelect
        ' is switched on briefly so that setting CurrentCell selects that whole row.
        Dim iCell As DataGridViewCell = DvwPagamentos.CurrentCell
        If iCell.RowIndex < DvwPagamentos.Rows.Count - 1 Then
          DvwPagamentos.SelectionMode = DataGridViewSelectionMode.FullRowSelect
          DvwPagamentos.CurrentCell = DvwPagamentos("obs", iCell.RowIndex + 1)
          DvwPagamentos.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        End If
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
    ' Runs after both success and caught errors, restoring the form from the wait state set before
    ' the writes.
    FFrmDefault(Me, False)
    PesquisarBtn.Enabled = True
    ContaCbx.Enabled = True
    SituacaoCbx.Enabled = True
  End Sub

End Class
