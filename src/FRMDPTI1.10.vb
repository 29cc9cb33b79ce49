' Pays electronic rides per driver, deletes empty deposits (RDs), saves the folder pair on
' closing, and steps the Exit button back through tabs and edit states. EletronicoDepositar takes
' each selected row of DvwEletronicoResumo and sends its informed totals to one SQL batch. The
' batch recomputes those totals from TB_CRF and creates the RD only when they match. The RD number
' and an outcome message are then written back into the row, and the obs column decides whether a
' later run skips the row. SairBtn_Click reads wOperacao, BloquearDepositos, EditandoBoletoResumo
' and DepositoTbc.SelectedIndex, and may call ExcluirRd on cDPT.Deposito when the RD holds no
' values, rides, entries or images.
Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SairBtn_Click tests wOperacao against these values: the deposit values and BoletoConsulta
    ''' lead to the RD lookup path, and the three boleto edits lead back to BoletoConsulta.
    ''' </summary>
    Public Enum EOperacao
        DepositoConsulta
        DepositoInclusao
        DepositoAlteracao
        DepositoExclusao
        BoletoConsulta
        BoletoInclusao
        BoletoAlteracao
        BoletoExclusao
        Faturamento
        Eletronico
    End Enum
    ''' <summary>
    ''' SairBtn_Click casts DepositoTbc.SelectedIndex to this type, so the member order must follow
    ''' the tab order: Deposito is 0 and Eletronico is 3.
    ''' </summary>
    Public Enum ETpg
        Deposito
        Faturamento
        Recibo
        Eletronico
    End Enum
    Public Enum ETotalizarPor
        Selecione
        Situacao
        Contrato
        Prefixo
        Depositante
        DataCorrida
        DataDeposito
        Usuario
    End Enum
    ''' <summary>
    ''' ConsiderarDeDiasUteis is pinned to 2, so no member has ordinal 1 and the members after it
    ''' are 3, 4 and 5; inserting or reordering members changes these numbers.
    ''' </summary>
    Public Enum EEletronicoPagar
        PagarEletronicos
        ConsiderarDeDiasUteis = 2
        ConsiderarAteDiasCorridos
        CampoQru
        CampoPrefixo
    End Enum
    Public Enum ECrfEmitente
        Selecione
        Propria
        Conveniada
        WappaPendente
        WappaPaga
        Eletronico
    End Enum
    Public Enum EPrefixoConveniadaData
        Selecione
        Prefixo
        Conveniada
        Data
    End Enum
    ''' <summary>
    ''' Holds the batch text that ExcluirRd builds, and it is rebuilt on every call.
    ''' </summary>
    Private wDelete As String
    ''' <summary>
    ''' Saved on closing together with PastaDestinoTxt.Text, joined by the ║ character.
    ''' </summary>
    Private wPastaOrigem As String
    ''' <summary>
    ''' When set, Exit sends the user to tab 1 and closes the form only from there, ahead of the
    ''' other step-back branches.
    ''' </summary>
    Private BloquearDepositos As Boolean
    ''' <summary>
    ''' Unit types, compared as strings against the row's tipo, whose informed debit is forced to 0.
    ''' A positive deposit for them then lands in CreditoEmConta instead of CreditoNaFicha.
    ''' </summary>
    Private aEletronicoNaoVerificarDebitosTipoUnidade As String()
    ''' <summary>
    ''' Image totals of the current RD; SairBtn_Click replaces it before reading ComValor and
    ''' SemValor.
    ''' </summary>
    Public Shared cIblTotais As IblTotais
    Private wEletronicoEmpresa As Integer

    ''' <summary>
    ''' Runs one transaction per selected row that is still open, so a divergence or SQL error in
    ''' one row does not stop the others; the counts appear in StatusTxt at the end.
    ''' </summary>
    Private Sub EletronicoDepositar()
        '----------------------------------------------------------------------------------------------------------------------------
        Dim wSql As String, wPrefixoOrigem As Integer, wUnidadeOrigem As Integer, wTipoUnidade As Integer,
        wDebitoInf As Decimal, wValorInf As Decimal, wDescontoInf As Decimal, wTaxaInf As Decimal, wQuantidadeInf As Integer,
        wMsgSqlNaoFoiPossivelDeposito As String = "1-Não foi possível realizar o depósito",
        wMsgSqlDivergencias As String = "2-Não realizado (divergências)",
        wMsgSqlDepositoRealizado As String = "3-Pagamento realizado",
        wMsgSqlDepositoNumero As Integer, wMsgSqlNaoFoiPossivel As Integer, wMsgDepositos, wMsgErros As String, wMsgCor As Color,
        wFiltrosWhere As String, wRdNumero As Integer, wRdObservacao As String
        ' Placeholders: {0} is the line break, {1}-{4} are company, driver, pay date and user,
        ' {5}-{9} are the informed debit, value, discount, tax and count, and {10} is the ride
        ' filter. The script recomputes value, discount, tax and count from TB_CRF. Tax is worked
        ' out per prefix/unit/profile group as (value − discount) × rate / 100, rounded to cents,
        ' then summed per driver. Anything is written only when all four totals equal the informed
        ' ones; otherwise @Deposito stays 0.
        Const wSqlBaseDeposito As String = "-- Este script retorna o número do depósito gerado, 0 se nenhuma corrida for encontrada ou -1 se ocorrer algum erro no SQL{0}" &
                "begin try{0}  begin tran{0}    declare @Empresa          int={1}{0}            @Matricula        int={2}{0}            @PagarEm          date={3}{0}" &
                            "            @DepositadoPor    varchar(50)={4}{0}            @DepositadoEm     datetime=sysdatetime(),{0}            @TpDepositante    tinyint=1,{0}" &
                            "            @VrDebito         numeric(12,2)={5}{0}" &
                            "            @VrBoletosI       numeric(12,2)={6}{0}            @VrBoletosA       numeric(12,2)=0.00,{0}" &
                            "            @VrDescontoMotI   numeric(12,2)={7}{0}            @VrDescontoMotA   numeric(12,2)=0.00,{0}" &
                            "            @TxBoletosI       numeric(12,2)={8}{0}            @TxBoletosA       numeric(12,2)=0.00,{0}" &
                            "            @QtBoletosI       int={9}{0}            @QtBoletosA       int=0,{0}            @Prefixo          int,{0}            @Perfil           int,{0}" &
                            "            @PcBoletos        numeric(7,4)=0.00,{0}" &
                            "            @CreditoNaFicha   numeric(12,2)=0.00,{0}" &
                            "            @DebitoNaFicha    numeric(12,2)=0.00,{0}" &
                            "            @CreditoEmConta   numeric(12,2)=0.00,{0}            @VrDeposito       numeric(12,2)=0.00,{0}            @Deposito         int=0{0}{0}" &
                        "     select @VrBoletosA=isnull(sum([valor]), 0.00), @VrDescontoMotA=isnull(sum([desc]), 0.00), @TxBoletosA=isnull(sum([taxa]), 0.00), @QtBoletosA=isnull(sum([qt]), 0) from{0}" &
                            "    (select [matr], [qt], [valor], isnull([desc],0.00)[desc], [perfil], PfiAliquota,{0}" &
                            "            convert(numeric(12,2), (isnull([valor],0.00)-isnull([desc],0.00))*(PfiAliquota/100.00))[taxa] from{0}" &
                            "    (select CrfUnidade[matr], isnull(CrfPerfil, MtrPerfil)[perfil], PfiAliquota, count(1)[qt], sum(isnull(CrfVrMotorista, CrfVrCorrida))[valor],{0}" &
                            "            sum(dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru))[desc] from TB_CRF{0}" &
                            "            left join TB_CLD on CldContrato=CrfContrato{0}            left join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                            "            left join TB_PFI on PfiPerfil=isnull(CrfPerfil, MtrPerfil) and PfiInvestidor=0{0}" &
                            "            where {10}{0}            group by CrfPrefixo, CrfUnidade, isnull(CrfPerfil, MtrPerfil), PfiAliquota)[T1])[T2]{0}" &
                            "            left join TB_MTR on MtrMatricula=@Matricula{0}            left join TB_PFI on PfiPerfil=MtrPerfil and PfiInvestidor=0{0}            group by [matr]{0}{0}" &
                        "    if @VrBoletosA=@VrBoletosI and @VrDescontoMotA=@VrDescontoMotI and @TxBoletosA=@TxBoletosI and @QtBoletosA=@QtBoletosI{0}       begin{0}" &
                            "         select @Prefixo=isnull(MtrPrefixo, MtrExPrefixo), @Empresa=isnull(@Empresa, MtrEmpresa), @Perfil=MtrPerfil, @PcBoletos=PfiAliquota from TB_MTR{0}" &
                            "                left join TB_PFI on PfiPerfil=MtrPerfil and PfiInvestidor=0 where MtrMatricula=@Matricula{0}" &
                            "         set @VrDeposito=@VrBoletosA-@VrDescontoMotA-@TxBoletosA{0}" &
                            "         if @VrDebito>0 and @VrDeposito>0 set @CreditoNaFicha=@VrDeposito{0}" &
                            "         if @VrDeposito<0 set @DebitoNaFicha=@VrDeposito{0}" &
                            "         if @CreditoNaFicha=0.00 and @DebitoNaFicha=0.00 set @CreditoEmConta=@VrDeposito{0}" &
                            "         insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptDtVencimento, DptDtHrAlt, DptUsuarioAlt, DptEmpresa, DptLancado, DptPerfil,{0}" &
                            "                        DptQtBoletosInf, DptVrBoletosInf, DptTxBoletosInf, DptVrDepositoInf, DptQtBoletos, DptVrBoletos, DptPcBoletos, DptTxBoletos,{0}" &
                            "                        DptVrDeposito, DptVrDesconto, DptVrDescontoInf){0}" &
                            "                values (@TpDepositante, @PagarEm, @Matricula, @Prefixo, 1, @PagarEm, @DepositadoEm, @DepositadoPor, @Empresa, 1, @Perfil,{0}" &
                            "                        @QtBoletosA, @VrBoletosA, @TxBoletosA, @VrDeposito, @QtBoletosA, @VrBoletosA, @PcBoletos, @TxBoletosA,{0}" &
                            "                        @VrDeposito, @VrDescontoMotA, @VrDescontoMotA){0}" &
                            "         set @Deposito=scope_identity(){0}" &
                            "         update TB_CRF set CrfDeposito=@Deposito, CrfVrDescontoMot=isnull(dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru),0.00),{0}" &
                            "                           CrfSituacao=case when CrfSituacao=2 then 3 else CrfSituacao end,{0}" &
                            "                           CrfVrDescontoCli=case when CrfSituacao=5 then CrfVrDescontoCli else isnull(dbo.fCrfVrDescontoCli(CrfPrestador, CrfTipoQru, CrfQru),0.00) end from TB_CRF{0}" &
                            "                left  join TB_CLD on CldContrato=CrfContrato and CldSituacao=1{0}" &
                            "                left  join TB_MTR on MtrMatricula=CrfUnidade or (CrfUnidade is null and MtrPrefixo=CrfPrefixo){0}" &
                            "                where {10}{0}" &
                            "         update TB_CRF set CrfEmitente=isnull(CrfEmitente, CrfPrestador), CrfTipoBol=isnull(CrfTipoBol, CrfTipoQru), CrfBoleto=isnull(CrfBoleto, CrfQru), CrfEmpresa=@Empresa,{0}" &
                            "                           CrfVrDepositado=isnull(CrfVrMotorista, CrfVrCorrida), CrfDeposito=@Deposito, CrfDtHrDeposito=@DepositadoEm, CrfUsuarioDep=@DepositadoPor,{0}" &
                            "                           CrfVrTaxa=isnull(convert(numeric(12,2), (isnull(CrfVrMotorista, CrfVrCorrida)-CrfVrDescontoMot)*(PfiAliquota/100.0000)), 0.00),{0}" &
                            "                           CrfPcTaxa=PfiAliquota, CrfVrQruOrigem=CrfVrCorrida, CrfVoucher=CrfQru, CrfVrDesconto=CrfVrDescontoMot from TB_CRF{0}" &
                            "                           left join TB_PFI on PfiPerfil=isnull(CrfPerfil, @Perfil) and PfiInvestidor=0{0}" &
                            "                           where CrfDeposito=@Deposito{0}" &
                            "         if @DebitoNaFicha<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @DebitoNaFicha,  501, 'Débito na ficha',                       1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                            "         if @VrBoletosA<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @VrBoletosA,     505, 'Voucher',                               1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                            "         if @VrDescontoMotA<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @VrDescontoMotA, 114, 'Desconto aos clientes',                 1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                            "         if @TxBoletosA<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @TxBoletosA,     105, 'Taxa de administração voucher',         1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                            "         if @CreditoEmConta<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @CreditoEmConta, 201, 'Repasse ao motorista/crédito em conta', 1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                            "         if @CreditoNaFicha<>0{0}" &
                            "            insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                            "                   values (@Deposito, @PagarEm, @CreditoNaFicha, 502, 'Crédito na ficha',                      1, @Matricula, @Prefixo, @DepositadoPor, @DepositadoEm, @DepositadoPor, @DepositadoEm, 2, @Empresa){0}" &
                        "       end{0}    select @Deposito{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select -1{0}end catch"
        '----------------------------------------------------------------------------------------------------------------------------
        Try
            ' The loop rewrites the obs cells, so a sort on that column is refused; obs also
            ' decides which rows get skipped.
            If DvwEletronicoResumo.SortedColumn IsNot Nothing Then
                If DvwEletronicoResumo.SortedColumn.Name = "obs" Then
                    FMsg("O resumo está ordenado pela coluna OBS{0}{0}Ordene por outra coluna",
                         MessageBoxIcon.Exclamation)
                    Return
                End If
            End If
            ' SairBtn_Click disables this picker when it goes back to the search stage, so a
            ' disabled picker counts as no pay date chosen.
            If EletronicoPagarEmPkr.Enabled = False Then
                FMsg("Indique a data para pagamento", MessageBoxIcon.Exclamation)
                Return
            ElseIf EletronicoPagarEmPkr.Value < EletronicoDePkr.Value Then
                FMsg("A data para pagamento não pode ser{0}anterior ao início do período pesquisado", MessageBoxIcon.Exclamation)
                Return
            ElseIf EletronicoPagarEmPkr.Value < EletronicoAtePkr.Value Then
                FMsg("A data para pagamento não pode ser{0}anterior ao final do período pesquisado", MessageBoxIcon.Exclamation)
                Return
            End If
            'Se ele clicou  depositar com apenas uma linha no resumo, seleciona todo ele
            If DvwEletronicoResumo.Rows.Count = 1 Then FDvwSelectAll(DvwEletronicoResumo)
            If DvwEletronicoResumo.SelectedRows.Count = 0 Then
                FMsg("Selecione os motoristas a serem pagos", MessageBoxIcon.Exclamation)
                Return
            End If
            If HorarioEVersaoCorretos() = False Then Return
            FFrmWait(Me)
            For Each wSelectdRows As DataGridViewRow In DvwEletronicoResumo.SelectedRows
                'Não considera os boletos já vinculados a depósito e nem os que possuem observação
                wRdNumero = FInteiro(DvwEletronicoResumo.Item("RD", wSelectdRows.Index).Value)
                wRdObservacao = FTexto(DvwEletronicoResumo.Item("obs", wSelectdRows.Index).Value, 0)
                ' An obs ending in " (L)" counts as empty, so such rows are still paid. Any other
                ' obs, including the outcome messages written below, makes the row skip, so a
                ' failed row is not retried until its obs is cleared.
                If wRdObservacao.EndsWith(" (L)") Then wRdObservacao = ""
                If wRdNumero = 0 And wRdObservacao = "" Then
                    wUnidadeOrigem = FInteiro(DvwEletronicoResumo.Item("matr", wSelectdRows.Index).Value)
                    wPrefixoOrigem = FInteiro(DvwEletronicoResumo.Item("pref", wSelectdRows.Index).Value)
                    wTipoUnidade = FInteiro(DvwEletronicoResumo.Item("tipo", wSelectdRows.Index).Value)
                    wDebitoInf = Fdecimal(DvwEletronicoResumo.Item("débito", wSelectdRows.Index).Value)
                    wValorInf = Fdecimal(DvwEletronicoResumo.Item("valor", wSelectdRows.Index).Value)
                    wDescontoInf = Fdecimal(DvwEletronicoResumo.Item("desc", wSelectdRows.Index).Value)
                    wTaxaInf = Fdecimal(DvwEletronicoResumo.Item("taxa", wSelectdRows.Index).Value)
                    wQuantidadeInf = FInteiro(DvwEletronicoResumo.Item("qt", wSelectdRows.Index).Value)
                    If aEletronicoNaoVerificarDebitosTipoUnidade.Contains(wTipoUnidade.ToString) Then wDebitoInf = 0
                    ' Unit 0 means the rides carry only a prefix and no driver, so they are
                    ' matched by prefix with a null unit; otherwise they are matched by the
                    ' driver's registration.
                    If wUnidadeOrigem = 0 Then
                        wFiltrosWhere = String.Format(" And isnull(CrfPrefixo,0)={0} and isnull(CrfUnidade,0)=0", wPrefixoOrigem)
                    Else
                        wFiltrosWhere = String.Format(" And MtrMatricula={0}", wUnidadeOrigem)
                    End If
                    ' Each FSql helper receives "," as the separator that ends its declare line in
                    ' the script. The row filter is appended to wEletronicoWhere, so the same ride
                    ' set is totalled and then linked. Example: value 100.00, discount 10.00 and
                    ' rate 5 give tax 4.50 and a deposit of 85.50. With informed debit 0 this
                    ' becomes CreditoEmConta (history 201), with a debit above 0 it becomes
                    ' CreditoNaFicha (502), and a negative deposit becomes DebitoNaFicha (501).
                    wSql = String.Format(wSqlBaseDeposito, vbCrLf,
                                         FSqlNumeric(wEletronicoEmpresa, ",", True),
                                         FSqlNumeric(wUnidadeOrigem, ",", True),
                                         FSqlData(EletronicoPagarEmPkr.Value.Date, ","),
                                         FSqlStr(wpLogin, True, ","),
                                         FSqlNumeric(wDebitoInf, ",", False),
                                         FSqlNumeric(wValorInf, ",", False),
                                         FSqlNumeric(wDescontoInf, ",", False),
                                         FSqlNumeric(wTaxaInf, ",", False),
                                         FSqlNumeric(wQuantidadeInf, ",", False),
                                         wEletronicoWhere & wFiltrosWhere)
                    ' The scalar is the new RD number, 0 on a divergence, or -1 when the batch
                    ' fails and rolls back. On success the rides are linked to the RD, situation 2
                    ' moves to 3, and each nonzero amount gets its own TB_LDP entry.
                    wRdNumero = FInteiro(FSqlExecuteScalar(wSql))
                    DvwEletronicoResumo.Item("RD", wSelectdRows.Index).Value = If(wRdNumero > 0, wRdNumero, DBNull.Value)
                    ' The message is chosen by the sign of the result: negative, zero or positive.
                    DvwEletronicoResumo.Item("obs", wSelectdRows.Index).Value =
                    If(wRdNumero < 0, wMsgSqlNaoFoiPossivelDeposito,
                        If(wRdNumero = 0, wMsgSqlDivergencias, wMsgSqlDepositoRealizado))
                    If wRdNumero > 0 Then wMsgSqlDepositoNumero += 1
                    ' Divergences (0) and SQL errors (-1) are counted together as errors.
                    If wRdNumero <= 0 Then wMsgSqlNaoFoiPossivel += 1
                    ' Progress shows only the successful count, and Refresh repaints the form so
                    ' it is visible while the loop keeps running.
                    FTxtTextoCor(EletronicoCorridasTxt, String.Format("Processando {0}", wMsgSqlDepositoNumero), Color.Yellow, True)
                    Refresh()
                End If
            Next
            'Depois de inserir os rds, exibe os resultados
            wMsgDepositos = If(wMsgSqlDepositoNumero = 0, "Nenhum depósito realizado", String.Format("Depósito(s) realizado(s): {0}", wMsgSqlDepositoNumero))
            wMsgErros = If(wMsgSqlNaoFoiPossivel = 0, "", String.Format("Erro(s) ocorrido(s): {0}", wMsgSqlNaoFoiPossivel))
            ' Tomato when nothing was paid, LightGreen when there were no errors, Yellow for a
            ' mix; for example, 3 deposits and 1 error give Yellow.
            wMsgCor = If(wMsgSqlDepositoNumero = 0, Color.Tomato, If(wMsgSqlNaoFoiPossivel = 0, Color.LightGreen, Color.Yellow))
            FTxtTextoCor(StatusTxt, wMsgDepositos & If(wMsgErros = "", "", " / ") & wMsgErros, wMsgCor, True)
            ' After this, the next click needs a new selection, unless the summary has a single
            ' row, which is selected automatically.
            DvwEletronicoResumo.ClearSelection()
            FFrmDefault(Me, False)
            ' A message box appears only when no deposit was made.
            If wMsgSqlDepositoNumero = 0 Then FMsg(StatusTxt.Text, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the source and destination folders as one string split by ║, so whatever reads it
    ''' back must split on that character.
    ''' </summary>
    Private Sub FRMDPTI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, String.Format("{0}║{1}", wPastaOrigem, PastaDestinoTxt.Text))
    End Sub
    ''' <summary>
    ''' Deletes the current RD only when it has no informed voucher/wappa value, no linked rides, no
    ''' ledger entries and no voucher images. The deletion is logged in TB_OCR within the same
    ''' transaction.
    ''' </summary>
    Private Sub ExcluirRd()
        ' The batch returns an empty status when it deletes, one line per blocking reason
        ' otherwise, or a fixed message after a rollback. For example, an RD with two TB_LDP rows
        ' returns only "RD com lançamentos financeiros".
        wDelete = String.Format("begin try{0}", L) &
                  String.Format("  begin tran{0}", L) &
                  String.Format("    declare @Deposito         int={0},{1}", cDPT.Deposito, L) &
                  String.Format("            @ExcluidoPor      varchar(50)={0}{1}", FSqlStr(wpLogin, True, ","), L) &
                  String.Format("            @ExcluidoEm       datetime=SysDateTime(),{0}", L) &
                  String.Format("            @VrBoletosOuWappa numeric(12,2),{0}", L) &
                  String.Format("            @QtBoletosOuWappa int,{0}", L) &
                  String.Format("            @QtLancamentos    int,{0}", L) &
                  String.Format("            @QtImagens        int,{0}", L) &
                  String.Format("            @Status           varchar(max)=''{0}{1}", L, L) &
                  String.Format("    set @VrBoletosOuWappa= (select DptVrBoletos+DptVrWappa from TB_DPT where DptDeposito=@Deposito){0}", L) &
                  String.Format("    set @QtBoletosOuWappa= (select count(1) from TB_CRF where CrfDeposito=@Deposito){0}", L) &
                  String.Format("    set @QtLancamentos   = (select count(1) from TB_LDP where LdpDeposito=@Deposito){0}", L) &
                  String.Format("    set @QtImagens       = (select count(1) from TB_IBL where IblDeposito=@Deposito){0}{1}", L, L) &
                  String.Format("    if isnull(@VrBoletosOuWappa,0) > 0 set @Status+='RD com vouchers/wappa informado' + char(13)+char(10){0}", L) &
                  String.Format("    if isnull(@QtBoletosOuWappa,0) > 0 set @Status+='RD com vouchers/wappa lançado'   + char(13)+char(10){0}", L) &
                  String.Format("    if isnull(@QtLancamentos,0)    > 0 set @Status+='RD com lançamentos financeiros'  + char(13)+char(10){0}", L) &
                  String.Format("    if isnull(@QtImagens,0)        > 0 set @Status+='RD com imagens de vouchers'      + char(13)+char(10){0}{1}", L, L) &
                  String.Format("    if @Status=''{0}", L) &
                  String.Format("        begin{0}", L) &
                  String.Format("          delete from TB_DPT where DptDeposito=@Deposito{0}", L) &
                  String.Format("          insert TB_OCR values ('TB_DPT', ltrim(str(@Deposito)), @ExcluidoEm, @ExcluidoPor, 'RD Excluído'){0}", L) &
                  String.Format("        end{0}{1}", L, L) &
                  String.Format("    select @Status[status]{0}", L) &
                  String.Format("    commit tran{0}", L) &
                  String.Format("end try{0}", L) &
                  String.Format("begin catch{0}", L) &
                  String.Format("    rollback tran{0}", L) &
                  String.Format("    select 'Não foi possível excluir este RD'{0}", L) &
                  String.Format("end catch{0}", L)
        ' The returned text goes to FSemErrosAlertas; an empty string means the RD was deleted.
        FSemErrosAlertas(FTexto(FSqlExecuteScalar(wDelete), 0), "")
    End Sub
    ''' <summary>
    ''' Works as a step-back control: each branch undoes one level of state, and only the outermost
    ''' levels close the form.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As System.EventArgs) Handles SairBtn.Click
        Try
            ' A failed time/version check closes the form at once, skipping any pending step-back.
            If HorarioEVersaoCorretos(JalviRenSql.Connection) = False Then
                Close()
                Return
            End If
            If EditandoBoletoResumo Then
                EditandoBoletoResumo = False
                wOperacao = EOperacao.DepositoConsulta
                ' Leaving the boleto summary edit returns to tab 1 in deposit consultation mode.
                DepositoTbc.SelectedIndex = 1
            ElseIf BloquearDepositos Then
                'Como o botão "DEPÓSITO" do menu principal chama este form no índice 1, esta condição tem de acontecer
                'antes das demais
                If DepositoTbc.SelectedIndex = 1 Then
                    Close()
                Else
                    DepositoTbc.SelectedIndex = 1
                End If
            ElseIf DepositoTbc.SelectedIndex = 3 Then
                ' Enabled period pickers mean the search stage, so Exit closes the form. Otherwise
                ' the form is in the pay stage, and this undoes it by unlocking the search and
                ' locking the pay date and the deposit button.
                If EletronicoDePkr.Enabled And EletronicoAtePkr.Enabled Then
                    Close()
                Else
                    EletronicoDePkr.Enabled = True
                    EletronicoAtePkr.Enabled = True
                    EletronicoPerfilCbx.Enabled = True
                    EletronicoPesquisarBtn.Enabled = True
                    EletronicoPagarEmLbl.BackColor = Color.Yellow
                    EletronicoPagarEmPkr.Enabled = False
                    EletronicoDepositarBtn.Enabled = False
                End If
            ElseIf {ETpg.Faturamento, ETpg.Recibo, ETpg.Eletronico}.Contains(CType(DepositoTbc.SelectedIndex, ETpg)) Then
                ' Index 3 is handled above, and index 1 is handled above only under
                ' BloquearDepositos or boleto summary editing, so this branch takes tabs 1 and 2
                ' back to tab 0.
                DepositoTbc.SelectedIndex = 0
            ElseIf wOperacao = EOperacao.DepositoInclusao Or wOperacao = EOperacao.DepositoAlteracao Or
                    wOperacao = EOperacao.DepositoExclusao Or wOperacao = EOperacao.DepositoConsulta Or
                    wOperacao = EOperacao.BoletoConsulta Or Not ExibirBoletos_Chk Or DvwBoletos.RowCount = 0 Then
                ' TryParse writes its output into a discarded literal, so the number is parsed
                ' again below, but only after TryParse has succeeded.
                If DepositoTbc.SelectedIndex = 0 And
                    UInt32.TryParse(DepositoTxt.Text, 0UI) Then
                    If UInt32.Parse(DepositoTxt.Text) = cDPT.Deposito And cDPT.VrBoletos = 0 And cDPT.VrWappa = 0 Then
                        ' The in-memory RD looked empty, so it is reloaded from the database to
                        ' confirm current values and StatusFinanceiro before deletion is offered.
                        cDPT = New DPT(cDPT.Deposito)
                        If cDPT.VrBoletos = 0 And cDPT.VrWappa = 0 And cDPT.StatusFinanceiro = 0 Then
                            cIblTotais = New IblTotais(cDPT.Deposito)
                            ' Deletion is offered only for a saved RD (number above 0) with zero
                            ' image totals, and the prompt defaults to No.
                            If cDPT.Deposito > 0 And cIblTotais.ComValor = 0 And cIblTotais.SemValor = 0 Then
                                If FYesNo("RD sem informações. Quer excluí-lo?", MessageBoxDefaultButton.Button2) =
                                    System.Windows.Forms.DialogResult.Yes Then ExcluirRd()
                            End If
                        End If
                    End If
                End If
                ' Unlocks the RD number and the filters for a new lookup after the step back.
                FObjReadOnly(DepositoTxt, False, True)
                FechamentoCbx.Enabled = True
                DiaDeCorteCbx.Enabled = True
                TotalizarPorBtn.Enabled = True
                DepositoTxt.Focus()
            ElseIf {EOperacao.BoletoInclusao, EOperacao.BoletoAlteracao, EOperacao.BoletoExclusao}.Contains(wOperacao) Then
                wOperacao = EOperacao.BoletoConsulta
                ExibirDadosCrf(0)
            Else
                ' The remaining states, such as Faturamento or Eletronico operations on tab 0 with
                ' boletos shown, close the form.
                Close()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
End Class
