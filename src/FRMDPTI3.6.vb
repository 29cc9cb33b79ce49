' Records payments for the selected trip rows and lists deposit receipts. The payment button
' groups the rows marked PAGAR in DvwDepositos by prestador and QRU type, turns those groups into
' a WHERE fragment, and fills a T-SQL template. That template rechecks the rows, inserts the
' deposit, links the TB_CRF rows to it and writes one TB_LDP entry per nonzero amount, all in one
' transaction. The receipts button builds a TB_DPT filter in the form field wWhereRecibos, from
' typed RD numbers or from the period and depositante, and fills DvwRecibos. Key handlers on
' DvwRecibos set or clear the imp column for one row or for all rows.
Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the form, groups the selected rows, formats aSql(0) into aSql(1) and runs it as
    ''' one scalar query. The string the batch returns decides whether the payment controls are
    ''' hidden and the summary refreshed.
    ''' </summary>
    Private Sub PagamentoBtn_Click(sender As Object, e As EventArgs) Handles PagamentoBtn.Click
        ' Template for String.Format: {0} is the line break, {1} to {18} are the input values in
        ' declaration order, and {19} is the QRU filter. {19} is placed twice so the check and the
        ' update cover the same rows. Nothing is written unless the count and gross sum of TB_CRF
        ' rows still at CrfDeposito -2 or 999999999 equal @QuantQru and @VrBruto; otherwise
        ' @Status returns the divergence text. Each nonzero amount becomes one TB_LDP row with
        ' situation 1, 2 (@Liberado) or 7 (@Pago) by kind. Any SQL error rolls back and returns a
        ' failure text instead.
        Dim aSql() As String = {"begin try{0}" &
            "  begin tran{0}" &
            "    set dateformat ymd{0}" &
            "    declare @TpDepositante  int={1}{0}" &
            "            @Depositante    int={2}{0}" &
            "            @Perfil         int={3}{0}" &
            "            @PcTaxa         numeric(5,2)={4}{0}" &
            "            @QuantQru       int={5}{0}" &
            "            @VrBruto        numeric(12,2)={6}{0}" &
            "            @VrTaxa         numeric(12,2)={7}{0}" &
            "            @VrDesconto     numeric(12,2)={8}{0}" &
            "            @VrAcrescimo    numeric(12,2)={9}{0}" &
            "            @VrIrrf         numeric(12,2)={10}{0}" &
            "            @VrLiquido      numeric(12,2)={11}{0}" &
            "            @VrCreditoConta numeric(12,2)={12}{0}" &
            "            @VrDinheiro     numeric(12,2)={13}{0}" &
            "            @VrCheque       numeric(12,2)={14}{0}" &
            "            @VrMensalidade  numeric(12,2)={15}{0}" &
            "            @VrBoleto       numeric(12,2)={16}{0}" &
            "            @DtVencimento   date={17}{0}" &
            "            @DepositadoPor  varchar(50)={18}{0}" &
            "            @DepositadoEm   datetime=SysDateTime(),{0}" &
            "            @QuantQruA      int=0,{0}" &
            "            @VrBrutoA       numeric(12,2)=0.00,{0}" &
            "            @Deposito       int,{0}" &
            "            @Matricula      int=null,{0}" &
            "            @Prefixo        int,{0}" &
            "            @Contrato       int=null,{0}" &
            "            @Situacao       tinyint=1,{0}" &
            "            @Liberado       tinyint=2,{0}" &
            "            @Pago           tinyint=7,{0}" &
            "            @Empresa        int=1,{0}" &
            "            @Lancado        tinyint=1,{0}" &
            "            @ComImagens     tinyint=1,{0}" &
            "            @Modificado     tinyint=1,{0}" &
            "            @Conta          tinyint=1,{0}" &
            "            @HVoucher       smallint=505,{0}" &
            "            @DVoucher       varchar(60),{0}" &
            "            @HTaxa          smallint=105,{0}" &
            "            @DTaxa          varchar(60),{0}" &
            "            @HAcrescimo     smallint=232,{0}" &
            "            @DAcrescimo     varchar(60),{0}" &
            "            @HDesconto      smallint=233,{0}" &
            "            @DDesconto      varchar(60),{0}" &
            "            @HIrrf          smallint=234,{0}" &
            "            @DIrrf          varchar(60),{0}" &
            "            @HCreditoConta  smallint=201,{0}" &
            "            @DCreditoCOnta  varchar(60),{0}" &
            "            @HPgBoleto      smallint=202,{0}" &
            "            @DPgBoleto      varchar(60),{0}" &
            "            @HPgDinheiro    smallint=204,{0}" &
            "            @DPgDinheiro    varchar(60),{0}" &
            "            @HPgCheque      smallint=205,{0}" &
            "            @DPgCheque      varchar(60),{0}" &
            "            @HPgMensalidade smallint=206,{0}" &
            "            @DPgMensalidade varchar(60),{0}" &
            "            @AjusteHtrPgto  smallint=0,{0}" &
            "            @Status         varchar(max)=''{0}{0}" &
            "    select  @QuantQruA=count(1), @VrBrutoA=sum(isnull(CrfVrMotorista, CrfVrCorrida)) from TB_CRF{0}" &
            "            where CrfTpDepositante=@TpDepositante and CrfDepositante=@Depositante and CrfPerfil=@Perfil and CrfDeposito in (-2, 999999999) and{0}" &
            "{19}{0}{0}" &
            "    if @TpDepositante=1 select @Matricula=@Depositante{0}" &
            "    if @TpDepositante=1 select @Prefixo=isnull(MtrPrefixo, MtrExPrefixo) from TB_MTR where MtrMatricula=@Depositante{0}" &
            "    if @TpDepositante=2 select @Prefixo=@Depositante{0}" &
            "    if @TpDepositante=2 select @Contrato=@Depositante{0}" &
            "    if @TpDepositante=2 select @AjusteHtrPgto=410{0}{0}" &
            "    -- ajuste nas discriminações para conveniadas: 201 + 410 = 611{0}" &
            "    -- 201-Repasse ao motorista / crédito em conta{0}" &
            "    -- 611-Repasse conveniada   / crédito em conta{0}{0}" &
            "    if @QuantQru=@QuantQruA and @VrBruto=@VrBrutoA{0}" &
            "       begin{0}" &
            "         select @DVoucher       = HtrDescricao from TB_HTR where HtrHistorico=@HVoucher{0}" &
            "         select @DTaxa          = HtrDescricao from TB_HTR where HtrHistorico=@HTaxa{0}" &
            "         select @DAcrescimo     = HtrDescricao from TB_HTR where HtrHistorico=@HAcrescimo{0}" &
            "         select @DDesconto      = HtrDescricao from TB_HTR where HtrHistorico=@HDesconto{0}" &
            "         select @DIrrf          = HtrDescricao from TB_HTR where HtrHistorico=@HIrrf{0}" &
            "         select @DCreditoConta  = HtrDescricao from TB_HTR where HtrHistorico=@HCreditoConta+@AjusteHtrPgto{0}" &
            "         select @DPgBoleto      = HtrDescricao from TB_HTR where HtrHistorico=@HPgBoleto    +@AjusteHtrPgto{0}" &
            "         select @DPgDinheiro    = HtrDescricao from TB_HTR where HtrHistorico=@HPgDinheiro  +@AjusteHtrPgto{0}" &
            "         select @DPgCheque      = HtrDescricao from TB_HTR where HtrHistorico=@HPgCheque    +@AjusteHtrPgto{0}" &
            "         select @DPgMensalidade = HtrDescricao from TB_HTR where HtrHistorico=@HPgMensalidade{0}" &
            "         insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptQtBoletosInf, DptVrBoletosInf, DptTxBoletosInf, DptVrDepositoInf, DptQtBoletos, DptVrBoletos, DptPcboletos,{0}" &
            "                        DptTxBoletos, DptVrDeposito, DptSituacao, DptDtVencimento, DptDtHrAlt, DptUsuarioAlt, DptEmpresa, DptLancado, DptPerfil, DptComImagens){0}" &
            "                values (@TpDepositante, @DtVencimento, @Depositante, @Prefixo, @QuantQru, @VrBruto, @VrTaxa, isnull(@VrBruto, 0.00)-isnull(@VrTaxa, 0.00), @QuantQru, @VrBruto, @PcTaxa,{0}" &
            "                        @VrTaxa, isnull(@VrBruto, 0.00)-isnull(@VrTaxa, 0.00), @Situacao, @DtVencimento, @DepositadoEm, @DepositadoPor, @Empresa, @Lancado, @Perfil, @ComImagens){0}" &
            "         select @Deposito=scope_identity(){0}" &
            "         update TB_CRF set CrfDeposito=@Deposito, CrfVrDepositado=isnull(CrfVrMotorista, CrfVrCorrida), CrfVrTaxa=isnull(CrfVrMotorista, CrfVrCorrida)*(@PcTaxa/100.00), CrfPcTaxa=@PcTaxa where{0}" &
            "            CrfTpDepositante=@TpDepositante and CrfDepositante=@Depositante and CrfPerfil=@Perfil and CrfDeposito in (-2, 999999999) and{0}" &
            "{19}{0}" &
            "         if isnull(@VrBruto, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrBruto, @HVoucher, @DVoucher, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Situacao, @Empresa){0}{0}" &
            "         if isnull(@VrTaxa, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrTaxa, @HTaxa, @DTaxa, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Situacao, @Empresa){0}{0}" &
            "         if isnull(@VrAcrescimo, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrAcrescimo, @HAcrescimo, @DAcrescimo, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Situacao, @Empresa){0}{0}" &
            "         if isnull(@VrDesconto, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrDesconto, @HDesconto, @DDesconto, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Situacao, @Empresa){0}{0}" &
            "         if isnull(@VrIrrf, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrIrrf, @HIrrf, @DIrrf, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Situacao, @Empresa){0}{0}" &
            "         if isnull(@VrCreditoConta, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrCreditoConta, @HCreditoConta, @DCreditoConta, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Liberado, @Empresa){0}{0}" &
            "         if isnull(@VrBoleto, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrBoleto, @HPgBoleto, @DPgBoleto, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Liberado, @Empresa){0}{0}" &
            "         if isnull(@VrDinheiro, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrDinheiro, @HPgDinheiro, @DPgDinheiro, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Pago, @Empresa){0}{0}" &
            "         if isnull(@VrCheque, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrCheque, @HPgCheque, @DPgCheque, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Liberado, @Empresa){0}{0}" &
            "         if isnull(@VrMensalidade, 0.00)<>0{0}" &
            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpConta, LdpMatricula, LdpPrefixo, LdpContrato, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
            "                   values (@Deposito, @DtVencimento, @VrMensalidade, @HPgMensalidade, @DPgMensalidade, @Conta, @Matricula, @Prefixo, @Contrato, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, @Pago, @Empresa){0}{0}" &
            "       end{0}" &
            "    else{0}" &
            "       set @Status='Quant/Valor corridas divergentes. Refaça a pesquisa'{0}" &
            "    select @Status{0}" &
            "    commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "  rollback tran{0}" &
            "  select 'Não foi possível gerar o depósito'{0}" &
            "end catch", "--"}
        ' Parallel lists: entry i of aPrestadorTipoQru is a "prestador|tipo" key, and entry i of
        ' aQrus accumulates the QRU list for that key.
        Dim aPrestadorTipoQru As New List(Of String)
        Dim aQrus As New List(Of String)
        Dim wPrestador As Integer
        Dim wTpQru As Byte
        Dim wPrestadorTipoQru As String
        Dim wPosPrestadorTipoQru As Integer
        Dim wQru As Integer
        Dim wQtQrus As Integer
        ' OR of the per-group conditions, substituted for {19} in the template.
        Dim wWhereQrus As String = ""
        Dim aErros As String = ""
        Dim aAlertas As String = ""
        Try
            CalcularVrLiquido()
            ' A status text that mentions IRRF in any letter case is passed as an alert and any
            ' other text as an error, so an empty text gives two empty strings.
            If Not StatusPagamentoTxt.Text.ToLower().Contains("irrf") Then aErros = StatusPagamentoTxt.Text
            If StatusPagamentoTxt.Text.ToLower().Contains("irrf") Then aAlertas = StatusPagamentoTxt.Text
            ' A False result stops here, before the date check, the confirmation and any database
            ' work.
            If Not FSemErrosAlertas(aErros, aAlertas) Then Exit Sub
            ' The payment date counts only once its picker has been shown, so a hidden
            ' PagamentoPkr blocks the payment.
            If Not PagamentoPkr.Visible Then
                FMsg("Clique em DATA PAGAMENTO e indique a data", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Answering No leaves the grid and the database untouched.
            If FYesNo($"Confirma pagamento em {PagamentoPkr.Value.Date.ToShortDateString}?") = DialogResult.No Then Exit Sub
            ' Collects every row whose pagar cell reads PAGAR in any case. wQtQrus counts those
            ' rows across all groups and becomes @QuantQru, which the batch compares with its own
            ' count.
            For C As Integer = 0 To DvwDepositos.Rows.Count - 1
                If FTexto(DvwDepositos("pagar", C).Value).ToUpper = "PAGAR" Then
                    wPrestador = FInteiro(DvwDepositos("prest", C).Value)
                    wTpQru = FInteiro(DvwDepositos("tipo qru", C).Value)
                    wPrestadorTipoQru = $"{wPrestador}|{wTpQru}"
                    ' The group key joins prestador and QRU type, so prestador 10 with type 1
                    ' gives "10|1". A new key gets an empty QRU slot at the same index.
                    wPosPrestadorTipoQru = aPrestadorTipoQru.IndexOf(wPrestadorTipoQru)
                    If wPosPrestadorTipoQru < 0 Then
                        aPrestadorTipoQru.Add(wPrestadorTipoQru)
                        aQrus.Add("")
                        ' After Add the new key is the last entry, so this lookup returns Count -
                        ' 1.
                        wPosPrestadorTipoQru = aPrestadorTipoQru.IndexOf(wPrestadorTipoQru)
                    End If
                    wQtQrus += 1
                    wQru = FInteiro(DvwDepositos("qru", C).Value)
                    ' The first QRU opens the list with "(" and later ones add ", ", so QRUs 5
                    ' then 7 give "(5, 7". The closing parenthesis is supplied when the filter is
                    ' assembled.
                    aQrus(wPosPrestadorTipoQru) += If(aQrus(wPosPrestadorTipoQru) = "", "(", ", ") & wQru.ToString
                End If
            Next
            ' Splits each key back into prestador and type; the split strings are converted
            ' implicitly to the numeric variables.
            For wPosPrestadorTipoQru = 0 To aPrestadorTipoQru.Count - 1
                wPrestador = aPrestadorTipoQru(wPosPrestadorTipoQru).Split("|")(0)
                wTpQru = aPrestadorTipoQru(wPosPrestadorTipoQru).Split("|")(1)
                ' Each group appends "(CrfPrestador=.. and CrfTipoQru=.. and CrfQru in (...)" and
                ' leaves its own group parenthesis open; the next group closes it with ") or". For
                ' example, keys 10|1 with "(5, 7" and 20|2 with "(9" end up as ((CrfPrestador=10
                ' and CrfTipoQru=1 and CrfQru in (5, 7)) or (CrfPrestador=20 and CrfTipoQru=2 and
                ' CrfQru in (9))).
                wWhereQrus &= If(wWhereQrus = "", $"{Space(12)}(", $") or{vbCrLf}{Space(10)}") & $"(CrfPrestador={wPrestador} and CrfTipoQru={wTpQru} and CrfQru in {aQrus(wPosPrestadorTipoQru)})"
            Next
            ' Closes the last group and the outer parenthesis opened by the first group.
            wWhereQrus &= "))"
            ' The arguments must follow the placeholder numbers of the declare list; aSql(0)
            ' itself is not changed. In the batch each linked TB_CRF row gets CrfVrTaxa equal to
            ' its value times @PcTaxa/100, so 80.00 with @PcTaxa 12.50 (from D.Aliquota) gives
            ' 10.00. The deposit's net is @VrBruto minus @VrTaxa, with nulls counted as zero.
            aSql(1) = String.Format(aSql(0), vbCrLf, FSqlNumeric(D.TpDepositante), FSqlNumeric(D.Cod), FSqlNumeric(D.Perfil), FSqlNumeric(D.Aliquota), FSqlNumeric(wQtQrus), FSqlNumeric(P.VrBruto), FSqlNumeric(P.VrTaxa), FSqlNumeric(P.VrDesconto), FSqlNumeric(P.VrAcrescimo), FSqlNumeric(P.VrIrrf), FSqlNumeric(P.VrLiquido), FSqlNumeric(P.VrCreditoConta), FSqlNumeric(P.VrDinheiro), FSqlNumeric(P.VrCheque), FSqlNumeric(P.VrMensalidade), FSqlNumeric(P.VrBoleto), FSqlData(PagamentoPkr.Value.Date), JalviRenFuncoes.FSqlStr(wpLogin), wWhereQrus)
            ' The batch ends with select @Status, which stays empty after a successful insert, or
            ' with the catch text. The scalar result is that string, kept in the form field
            ' wStatus.
            wStatus = FTexto(JalviRenFuncoes.FSqlExecuteScalar(aSql(1)))
            ' The payment controls are hidden and the summary redisplayed only when the returned
            ' status passes FSemErrosAlertas.
            If JalviRenFuncoes.FSemErrosAlertas(wStatus) Then
                OcultarControlesDePagamento()
                ExibirResumoAtualizado()
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the start-date picker on each click of its label.
    ''' </summary>
    Private Sub DtDepositoDeLbl_Click(sender As Object, e As EventArgs) Handles DtDepositoDeLbl.Click
        DtDepositoDePkr.Visible = Not DtDepositoDePkr.Visible
    End Sub

    ''' <summary>
    ''' Same toggle for the end-date picker.
    ''' </summary>
    Private Sub DtDepositoAteLbl_Click(sender As Object, e As EventArgs) Handles DtDepositoAteLbl.Click
        DtDepositoAtePkr.Visible = Not DtDepositoAtePkr.Visible
    End Sub

    ''' <summary>
    ''' Picks the TB_DPT filter from typed RD numbers or from period and depositante, rejects an
    ''' empty result or one over 5000, and loads DvwRecibos through aRecibosDpt.
    ''' </summary>
    Private Sub RecibosBtn_Click(sender As Object, e As EventArgs) Handles RecibosBtn.Click
        Dim wRDs As String = ""
        Dim wQtDepositos As Integer
        Try
            ' Keeps asking, offering the previous entry as the default, until
            ' FListaDeInteirosValida accepts the text with argument 6.
            Do
                wRDs = InputBox("RDs", wpProjeto, wRDs)
            Loop Until FListaDeInteirosValida(wRDs, 6)
            ' With no RD typed, the filter comes from the period pickers plus, when the
            ' depositante is valid, its type and code.
            If wRDs = "" Then
                wWhereRecibos = $"{FPkrPeriodo("DptDtDeposito", DtDepositoDePkr, DtDepositoAtePkr)}"
                If DepositanteValido() Then
                    ' Index 1 uses the Matricula of cMtrDepositante and any other index uses the
                    ' Contrato of cCldDepositante. Both are compared with DptMatricula, matching
                    ' the payment batch, which stores @Depositante there for either type. The
                    ' index itself is written as DptTpDepositante.
                    If TpDepositanteCbx.SelectedIndex = 1 Then
                        wWhereRecibos &= $"{If(wWhereRecibos = "", "", " and ")}DptTpDepositante={TpDepositanteCbx.SelectedIndex} and DptMatricula={cMtrDepositante.Matricula}"
                    Else
                        wWhereRecibos &= $"{If(wWhereRecibos = "", "", " and ")}DptTpDepositante={TpDepositanteCbx.SelectedIndex} and DptMatricula={cCldDepositante.Contrato}"
                    End If
                End If
            Else
                ' Typed RD numbers replace every other criterion, so "12,15" gives DptDeposito in
                ' (12,15).
                wWhereRecibos = $"DptDeposito in ({wRDs})"
            End If
            ' An empty filter stays empty, so the count runs over all of TB_DPT.
            If wWhereRecibos <> "" Then wWhereRecibos = $"where {wWhereRecibos}"
            ' The count is checked before Inicializar runs, so a zero or over-5000 result exits
            ' without reaching it.
            wQtDepositos = FInteiro(JalviRenFuncoes.FSqlExecuteScalar($"select count(1) from TB_DPT {wWhereRecibos}"))
            If wQtDepositos = 0 Then
                FMsg("Nenhum depósito encontrado", MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf wQtDepositos > 5000 Then
                FMsg($"{wQtDepositos} depósitos pesquisados{L}{L}Selecione um período menor", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Inicializar()
            ' Index 1 receives the template at index 0 with {1} replaced by the filter, and index
            ' 4 the period title; FDvwFill then loads DvwRecibos from the array.
            aRecibosDpt(1) = String.Format(aRecibosDpt(0), vbCrLf, wWhereRecibos)
            aRecibosDpt(4) = $"{FStrPeriodo("Depósitos realizados", DtDepositoDePkr, DtDepositoAtePkr)}"
            FDvwFill(Me, DvwRecibos, aRecibosDpt)
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' On Delete, checks that a cell is current and that its row index is not negative, reads the
    ''' RD column of that row and asks for confirmation.
    ''' </summary>
    Private Sub DvwRecibos_KeyDown(sender As Object, e As KeyEventArgs) Handles DvwRecibos.KeyDown
        Dim wCell As DataGridViewCell
        Dim wRD As Integer

        wCell = DvwRecibos.CurrentCell
        Try
            If e.KeyCode = Keys.Delete Then
                If wCell IsNot Nothing Then
                    If wCell.RowIndex >= 0 Then
                        wRD = FInteiro(DvwRecibos("RD", wCell.RowIndex).Value)
                        If FYesNo($"Quer realmente desconsiderar o RD {wRD} ?") = DialogResult.No Then Exit Sub
                        FMsg($"RD {wRD}", MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' "+" and "-" edit the imp cell of the current row and step the selection; "*" and "/" set or
    ''' clear imp on every row.
    ''' </summary>
    Private Sub DvwRecibos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DvwRecibos.KeyPress
        Dim wCell As DataGridViewCell
        Dim wRow As Integer
        Dim wTecla As String

        wCell = DvwRecibos.CurrentCell
        wTecla = e.KeyChar
        Try
            If {"+", "-"}.Contains(wTecla) Then
                If wCell IsNot Nothing Then
                    wRow = wCell.RowIndex
                    If wRow >= 0 Then
                        ' "+" stores S and moves one row down, "-" clears the cell and moves one
                        ' row up. At the grid edges the selection stays put, so "-" on row 0
                        ' clears that row and remains there.
                        DvwRecibos("imp", wRow).Value = If(wTecla = "+", "S", "")
                        wRow -= If((wTecla = "-") And (wRow > 0), 1, 0)
                        wRow += If((wTecla = "+") And (wRow < DvwRecibos.Rows.Count - 1), 1, 0)
                        DvwRecibos.CurrentCell = DvwRecibos("imp", wRow)
                    End If
                End If
            ElseIf {"*", "/"}.Contains(wTecla) Then
                ' Bulk changes are refused while the grid is sorted by imp, because rewriting the
                ' sort column while rows are walked by index could reorder them mid-loop.
                If DvwRecibos.SortedColumn IsNot Nothing Then
                    If DvwRecibos.SortedColumn.Name = "imp" Then
                        FMsg("A tabela está ordenada pela coluna IMP{0}{0}Ordene por outra coluna", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                FFrmWait(Me)
                ' Writes per-row progress into StatusTxt in yellow while every imp cell is
                ' rewritten.
                For I As Integer = 0 To DvwRecibos.Rows.Count - 1
                    DvwRecibos("imp", I).Value = If(wTecla = "*", "S", "")
                    FTxtTextoCor(StatusTxt, $"Processando {I + 1}/{DvwRecibos.Rows.Count}", Color.Yellow)
                Next
                FFrmDefault(Me)
                ' Clears the progress text and returns StatusTxt to the window color.
                FTxtTextoCor(StatusTxt, "", SystemColors.Window)
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
End Class
