' Runs the receivables search for the form. The filter controls are turned into a SQL where clause
' held in wWhere, and the situation and type choices then decide which grids get filled. Received
' type 1 titles get a list and, with the closing option, a report: helper grids are matched by
' company and invoice to spread ride fees by investment profile and history code, and profile fees
' are then divided among investors. Received type 2 payments get a summary by date, account and
' payment form. Except for the occurrences view and the closing report, every search ends with a
' totals query and, within the row limit, the titles grid with optional closing figures and
' contact columns. SQL is built with String.Format, and in the multi-line templates {0} is the
' line break.
Imports System.Data.SqlClient
Imports SolnoLor.Funções

Partial Public Class FRMDBTC2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every branch starts from the where clause built at the top, so that block must stay ahead of
    ''' any query that formats wWhere in. Each branch then either leaves with Exit Sub or falls
    ''' through to the totals query and the titles grid at the end.
    ''' </summary>
    Private Sub Pesquisar()
        ' Template for the received-invoices list: {0} is the line break and {1} the finished
        ' where clause. set dateformat dmy makes the server read date literals day first. TB_DBT
        ' is joined with DbtTipo=1 and DbtDocumento=FtrFatura, so each invoice is paired with its
        ' type 1 debit of the same number.
        Const cHstOk As String = "" &
            "set dateformat dmy{0}" &
            "select FtrFatura[fatura], FtrNF[NF], convert(date, FtrNfEmitidaEm)[emitida em], FtrContrato[contrato], CldNome[empresa], DbtVencimento[vencimento]," &
            "{0}       DbtPagamento[recebimento], DbtCredito[crédito], DbtVrDebito[vr.emitido], DbtVrPagamento[vr.recebido] from TB_FTR" &
            "{0}       left join TB_CLD on CldContrato=FtrContrato" &
            "{0}       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
            "{0}       where {1}" &
            "{0}       order by DbtVencimento, DbtPagamento, DbtDocumento"
        Const cTituloProporcional As String = "---"
        ' Ten pipe-separated codes, one for each column selected by cHstOk, in the same order.
        ' Adding or removing a column in the template needs the matching change here.
        Const cOptProporcional As String = "I|I|D|I|T|D|D|D|V|V"
        ' Slot layout handed whole to FDvwFill and FDvwImpressao: template, formatted query,
        ' column codes, empty-result message and report title. Slots 1 and 4 hold placeholder text
        ' until they are overwritten just before use.
        Dim aOk() As String = {cHstOk, cTituloProporcional, cOptProporcional, "Nenhum título recebido no período indicado", "Tag"}
        Dim aInv As New List(Of PFI)
        ' Distinct investment profile numbers met in this search. After sorting, each one becomes
        ' a column named P plus the profile formatted by F_StrZero, and the non-zero ones form the
        ' IN list in wApply.
        Dim aInvestidores As New List(Of Integer)
        Dim wPerfil As Integer
        Dim wApply As String = ""
        ' wHistoricos and wHstList grow together, one entry per distinct history code. Both are
        ' sorted later and the header for column i is read from wHstList(i), so the two lists have
        ' to stay aligned index by index.
        Dim wHistoricos As New List(Of Integer)
        Dim wHstList As New List(Of String)
        Dim wHistorico As Integer
        Dim wColuna As String
        Dim wTipoDep As Integer
        Dim wPrefixo As Integer
        Dim wRd As Integer
        Dim wOutroDep As Integer
        Dim wInvestidor As Integer
        Dim AliqInvestidor As Decimal
        Dim VrBrutoInvestidor As Decimal
        Dim VrDescontoInvestidor As Decimal
        Dim VrTaxaInvestidor As Decimal
        Dim wQru As Integer
        ' Comma-separated QRU numbers of rides whose profile has no positive rate, reported to the
        ' user once the ride loop ends.
        Dim wCorridasSemPerfil As String
        ' Closing query template: {0} is the line break, {1} and {2} the period bounds, and {3}
        ' the company combo index, where 0 matches every company through @Empresa in (0,
        ' FtrEmpresa). Each history code gets its own aliased TB_DFT join so its value lands in a
        ' separate column, and IsNull turns a missing entry into 0. The three trailing 0.00
        ' columns are placeholders filled by the per-title loop; the word investidor in one of
        ' them is what the later Contains check looks for.
        Dim InvestidoresSP As String = "" _
            & "-- 122-Multa/juros{0}" _
            & "-- 123 taxa adm SP{0}" _
            & "-- 124 Taxa de entrega{0}" _
            & "-- 125 Tarifa bancária{0}" _
            & "-- 211 IRRF{0}" _
            & "-- 212 INSS{0}" _
            & "-- 213 ISS{0}" _
            & "-- 214 PIS{0}" _
            & "-- 215 COFINS{0}" _
            & "-- 216 CSLL{0}" _
            & "-- 431 Descontos{0}{0}" _
            & "declare @DataDe  date={1}{0}" _
            & "        @DataAte date={2}{0}" _
            & "        @Empresa tinyint={3}{0}{0}" _
            & "select  FtrEmpresa[empresa], CldContrato[contrato], CldNome[cliente], FtrFatura[fatura], IsNull(FtrVrEmpresa1,0)[via], IsNull(FtrVrEmpresa2,0)[brilanix], IsNull(H123.DftValor,0)[taxa adm SP]," &
            "{0}        IsNull(H126.DftValor,0)[taxa fora SP], IsNull(H124.DftValor,0)[taxa envio], IsNull(H125.DftValor,0)[taxa boleto], IsNull(DbtVrDesconto,0)[desc.pgto]," &
            "{0}        IsNull(H431.DftValor,0)+IsNull(H432.DftValor,0)[desc/abat]," &
            "{0}        IsNull(DbtVrPagamento,0)[recebido], IsNull(DbtVrMultaMora,0)+IsNull(H122.DftValor,0)[multa/juros], IsNull(H211.DftValor,0)[IRPJ], IsNull(H212.DftValor,0)[INSS]," &
            "{0}        IsNull(H214.DftValor,0)[PIS], IsNull(H215.DftValor,0)[COFINS], IsNull(H216.DftValor,0)[CSLL], IsNull(H213.DftValor,0)[ISS], IsNull(FtrVrConveniadas,0)[Conveniadas]," &
            "{0}        0.00[custo motorista], 0.00[investidor líquido], 0.00[taxa adm - brilanix] from TB_FTR" &
            "{0}        left join TB_CLD on CldContrato=FtrContrato" &
            "{0}        left join TB_DFT[H122] on H122.DftEmpresa=FtrEmpresa and H122.DftFatura=FtrFatura and H122.DftHistorico=122" &
            "{0}        left join TB_DFT[H123] on H123.DftEmpresa=FtrEmpresa and H123.DftFatura=FtrFatura and H123.DftHistorico=123" &
            "{0}        left join TB_DFT[H124] on H124.DftEmpresa=FtrEmpresa and H124.DftFatura=FtrFatura and H124.DftHistorico=124" &
            "{0}        left join TB_DFT[H125] on H125.DftEmpresa=FtrEmpresa and H125.DftFatura=FtrFatura and H125.DftHistorico=125" &
            "{0}        left join TB_DFT[H126] on H126.DftEmpresa=FtrEmpresa and H126.DftFatura=FtrFatura and H126.DftHistorico=126" &
            "{0}        left join TB_DFT[H211] on H211.DftEmpresa=FtrEmpresa and H211.DftFatura=FtrFatura and H211.DftHistorico=211" &
            "{0}        left join TB_DFT[H212] on H212.DftEmpresa=FtrEmpresa and H212.DftFatura=FtrFatura and H212.DftHistorico=212" &
            "{0}        left join TB_DFT[H213] on H213.DftEmpresa=FtrEmpresa and H213.DftFatura=FtrFatura and H213.DftHistorico=213" &
            "{0}        left join TB_DFT[H214] on H214.DftEmpresa=FtrEmpresa and H214.DftFatura=FtrFatura and H214.DftHistorico=214" &
            "{0}        left join TB_DFT[H215] on H215.DftEmpresa=FtrEmpresa and H215.DftFatura=FtrFatura and H215.DftHistorico=215" &
            "{0}        left join TB_DFT[H216] on H216.DftEmpresa=FtrEmpresa and H216.DftFatura=FtrFatura and H216.DftHistorico=216" &
            "{0}        left join TB_DFT[H431] on H431.DftEmpresa=FtrEmpresa and H431.DftFatura=FtrFatura and H431.DftHistorico=431" &
            "{0}        left join TB_DFT[H432] on H432.DftEmpresa=FtrEmpresa and H432.DftFatura=FtrFatura and H432.DftHistorico=432" &
            "{0}        left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
            "{0}        where DbtPagamento between @DataDe and @DataAte and @Empresa in (0, FtrEmpresa) and DbtSituacao=2"

        ' Summary template for received type 2 debits. {1} is the date column with its alias, {2}
        ' the filter text appended after the fixed situation and type tests, {3} the group by list
        ' and {4} the order by list. Rows are counted and summed per date, account and payment
        ' form.
        Const cPrioridadeDePagamento As String = "" _
            & "declare @Pago         tinyint=2," &
            "{0}        @Prefixos     tinyint=2" &
            "{0}{0}" &
            "select  DbtConta[conta], {1}, DbtFormaPagamento[forma], count(1)[qt], sum(DbtVrPagamento)[recebido] from TB_DBT {0}" &
            "        where DbtSituacao=@Pago and DbtTipo=@Prefixos{2}" &
            "{0}        group by {3}" &
            "{0}        order by {4}"
        Const cPrioridadedeTituloProporcional As String = "---"
        ' Five codes, one per column of cPrioridadeDePagamento, in order.
        Const cPrioridadedeOptProporcional As String = "I|D|I║40|I|V"
        ' Same slot layout as aOk but with three slots; slot 1 is overwritten with the formatted
        ' query before FDvwFill reads it.
        Dim aPorPagamento() As String = {cPrioridadeDePagamento, cPrioridadedeTituloProporcional, cPrioridadedeOptProporcional}
        Dim wRecebidoPor As String = ""
        Dim wOcorrencias As String = ""
        Dim wVrDescontoMot As String = ""
        Dim wTaxaProporcional As String = ""
        ' Captured before anything writes to TotaisTxt: the progress and totals messages below
        ' overwrite the box. For master users, its earlier content can serve as a list of invoice
        ' numbers to filter by.
        Dim wTotaisQt As String = TotaisTxt.Text
        Try
            FTxtReadOnly({TaxaAdmSpTxt, TaxaForaSpTxt, InvestidorLiquidoTxt, MultaJurosTxt, ConveniadasTxt, TotalTxt}, True, True, True, True, True)
            ' Every result grid is hidden at the start, so a grid from an earlier search does not
            ' stay on screen when this run takes another branch.
            DvwResumo.Visible = False
            DvwResumoFaturas.Visible = False
            DvwLancamentos.Visible = False
            DvwRecebimentos.Visible = False
            DvwBoletos.Visible = False
            DvwTitulos.Visible = False
            DvwOcorrencias.Visible = False
            FTxtReadOnly(TotaisTxt, True, True, True, True, True)
            ' Control values are copied into fields here; the where clause and the later queries
            ' read these copies.
            wVencimentoDe = VencimentoDePkr.Value.Date
            wVencimentoAte = VencimentoAtePkr.Value.Date
            wEmpresa = EmpresaCbx.SelectedIndex
            wTipo = TipoCbx.SelectedIndex
            wSituacao = SituacaoCbx.SelectedIndex
            wConta = FInteiro(ContaCbx.SelectedItem)
            wPagamentoCreditoDe = PagamentoCreditoDePkr.Value.Date
            wPagamentoCreditoAte = PagamentoCreditoAtePkr.Value.Date
            ' Type index 3 shows only the occurrences grid. aOcorrencias follows the aOk slot
            ' layout: the template in slot 0 is formatted with the line break into slot 1. The
            ' search then ends without building a where clause.
            If TipoCbx.SelectedIndex = 3 Then
                aOcorrencias(1) = String.Format(aOcorrencias(0), vbCrLf)
                FDvwFill(Me, DvwOcorrencias, aOcorrencias)
                Exit Sub
            End If
            ' wWhere starts afresh here, and every later filter is appended with a leading and.
            ' Index 0 keeps only invoices with no preview mark, 1 keeps all, and 2 keeps only
            ' previews. Each choice also requires a positive debit value.
            If PreviasCbx.SelectedIndex = 0 Then
                wWhere = "FtrPrevia is null and DbtVrDebito>0"
            Else
                If PreviasCbx.SelectedIndex = 1 Then
                    wWhere = "DbtVrDebito>0"
                Else
                    If PreviasCbx.SelectedIndex = 2 Then
                        wWhere = "FtrPrevia is not null and DbtVrDebito>0"
                    End If
                End If
            End If
            ' A hidden picker means no bound on that side. Only the end picker visible gives <=
            ' end, only the start picker gives >= start, both give between, and neither adds
            ' nothing. For example, visible pickers set to D1 and D2 add DbtVencimento between the
            ' two dates as formatted by FSqlDtHr.
            If (VencimentoDePkr.Visible) Or (VencimentoAtePkr.Visible) Then
                If Not VencimentoDePkr.Visible Then
                    wWhere += String.Format(" and DbtVencimento<={0}", FSqlDtHr(wVencimentoAte, False, ""))
                Else
                    If Not VencimentoAtePkr.Visible Then
                        wWhere += String.Format(" and DbtVencimento>={0}", FSqlDtHr(wVencimentoDe, False, ""))
                    Else
                        wWhere += String.Format(" and DbtVencimento between {0} and {1}", FSqlDtHr(wVencimentoDe, False, ""), FSqlDtHr(wVencimentoAte, False, ""))
                    End If
                End If
            End If
            ' The selected index is used as a situation code and matched against either
            ' CldSituacao or MtrSituacao, with null read as 0; index 0 adds no filter.
            If AtivosCbx.Visible And AtivosCbx.SelectedIndex > 0 Then
                wWhere += String.Format(" and {0} in (isnull(CldSituacao, 0), isnull(MtrSituacao, 0))", AtivosCbx.SelectedIndex)
            End If
            ' For company, type and situation, the combo index is the code itself and index 0
            ' means no filter. So index 2 in the company combo adds DbtEmpresa=2.
            If wEmpresa <> 0 Then
                wWhere += String.Format(" and DbtEmpresa={0}", wEmpresa)
            End If
            If wTipo <> 0 Then
                wWhere += String.Format(" and DbtTipo={0}", wTipo)
            End If
            If wSituacao <> 0 Then
                wWhere += String.Format(" and DbtSituacao={0}", wSituacao)
            End If
            ' The account filter applies only when a situation is chosen and the account combo is
            ' past its first item.
            If wSituacao <> 0 And ContaCbx.SelectedIndex > 0 Then
                wWhere += String.Format(" and DbtConta={0}", wConta)
            End If
            ' For situation 1, CobrarCbx index 0 adds nothing, 1 keeps rows with DbtNaoCobrar
            ' null, and 2 keeps rows with DbtNaoCobrar=1. An index outside 0 to 2 raises an index
            ' error, which the Catch below reports.
            If wSituacao = 1 Then
                wWhere += {"", " and DbtNaoCobrar is NULL", " and DbtNaoCobrar=1"}(CobrarCbx.SelectedIndex)
            End If
            ' These defaults group the type 2 summary by payment date. The credit test below swaps
            ' all three strings to the credit date together, because the select alias, the group
            ' by and the order by must name the same column.
            Dim wPrioridade As String = "DbtPagamento[pago]"
            Dim wPrioridadeGroupBy As String = "DbtPagamento, DbtConta, DbtFormaPagamento"
            Dim wPrioridadeOrderBy As String = "[pago], [conta], [forma]"
            If wSituacao = 2 Then
                ' When the user is master and the saved totals text passes FListaDeInteirosValida,
                ' that text is inserted as it stands as the invoice IN list.
                If Publico.Master And FListaDeInteirosValida(wTotaisQt, 6, False) Then
                    wWhere += String.Format(" and FtrFatura in ({0})", wTotaisQt)
                End If
                ' BxRetChk limits received titles to DbtFormaPagamento=2.
                If BxRetChk.Checked Then
                    wWhere += " and DbtFormaPagamento=2"
                End If
                ' Credit mode is chosen by ResumirPorCbx index 2 or by the period label starting
                ' with cCredito. The same test is repeated for the report title and the type 2
                ' summary, so all three must change together. In credit mode the period filters
                ' DbtCredito, otherwise DbtPagamento, with the same visible-picker rules as the
                ' due-date filter.
                If ResumirPorCbx.SelectedIndex = 2 Or PagamentoCreditoDeLbl.Text.StartsWith(cCredito) Then
                    wPrioridade = "DbtCredito[creditado]"
                    wPrioridadeGroupBy = "DbtCredito, DbtConta, DbtFormaPagamento"
                    wPrioridadeOrderBy = "[creditado], [conta], [forma]"
                    If (PagamentoCreditoDePkr.Visible) Or (PagamentoCreditoAtePkr.Visible) Then
                        If Not PagamentoCreditoDePkr.Visible Then
                            wWhere += String.Format(" and DbtCredito<={0}", FSqlDtHr(wPagamentoCreditoAte, False, ""))
                        Else
                            If Not PagamentoCreditoAtePkr.Visible Then
                                wWhere += String.Format(" and DbtCredito>={0}", FSqlDtHr(wPagamentoCreditoDe, False, ""))
                            Else
                                wWhere += String.Format(" and DbtCredito between {0} and {1}", FSqlDtHr(wPagamentoCreditoDe, False, ""), FSqlDtHr(wPagamentoCreditoAte, False, ""))
                            End If
                        End If
                    End If
                Else
                    If (PagamentoCreditoDePkr.Visible) Or (PagamentoCreditoAtePkr.Visible) Then
                        If Not PagamentoCreditoDePkr.Visible Then
                            wWhere += String.Format(" and DbtPagamento<={0}", FSqlDtHr(wPagamentoCreditoAte, False, ""))
                        Else
                            If Not PagamentoCreditoAtePkr.Visible Then
                                wWhere += String.Format(" and DbtPagamento>={0}", FSqlDtHr(wPagamentoCreditoDe, False, ""))
                            Else
                                wWhere += String.Format(" and DbtPagamento between {0} and {1}", FSqlDtHr(wPagamentoCreditoDe, False, ""), FSqlDtHr(wPagamentoCreditoAte, False, ""))
                            End If
                        End If
                    End If
                End If
            End If
            ' Received type 1 titles are first listed in DvwTitulos from cHstOk and printed when
            ' the fill succeeds. The title reads Empresa N - when a company is chosen, with N
            ' taken by Val from the start of the item text, followed by the FStrPeriodo text and a
            ' credit or payment suffix. The closing branch below can run right after this one and
            ' rebuilds the same grid.
            If wSituacao = 2 And wTipo = 1 Then
                aOk(1) = String.Format(aOk(0), vbCrLf, wWhere)
                aOk(4) = String.Format("{0}{1}",
                                       If(EmpresaCbx.SelectedIndex = 0, "", String.Format("Empresa {0} - ",
                                                                                          Val(EmpresaCbx.SelectedItem))),
                                       FStrPeriodo("Relação de títulos recebidos", PagamentoCreditoDePkr, PagamentoCreditoAtePkr)) &
                    String.Format("{0}", If(ResumirPorCbx.SelectedIndex = 2 Or PagamentoCreditoDeLbl.Text.StartsWith(cCredito), " (crédito)", " (pagamento)"))
                If FDvwFill(Me, DvwTitulos, aOk) Then
                    FDvwImpressao(Me, DvwTitulos, aOk, {"vr.emitido", "vr.recebido"}, 1024, 0, "R", False)
                End If
            End If
            ' Closing branch: four queries fill helper grids with the same wWhere. They are
            ' matched in memory by company and invoice to build one row per received title, with
            ' fee columns per profile and value columns per history code. A totals grid and the
            ' split of profile fees among investors follow. The branch ends with Exit Sub, so the
            ' totals query at the end does not run.
            If wSituacao = 2 And wTipo = 1 And FechamentoChk.Checked Then
                FFrmWait(Me)
                ' Counts and sums per depositor type and profile over every ride of the matched
                ' invoices. The profile name comes from the TB_PFI row with PfiInvestidor=0, and a
                ' null profile is read as 0. This grid only supplies the distinct profiles
                ' collected below, before it is rebuilt as the totals grid.
                wSelect = String.Format("select IsNull(DptTpDepositante,0)[tp.dep], IsNull(DptPerfil,0)[perfil], IsNull(PfiNome,'')[nome]," &
                                "{0}       count(1)[vouchers], sum(CrfVrCorrida)[bruto], sum(CrfVrTaxa)[taxa] from TB_CRF" &
                                "{0}left join TB_DPT on DptDeposito=CrfDeposito" &
                                "{0}left join TB_PFI on PfiPerfil=IsNull(DptPerfil,0) and PfiInvestidor=0" &
                                "{0}left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura" &
                                "{0}left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
                                "{0}where {1}" &
                                "{0}group by DptPerfil, DptTpDepositante, PfiNome" &
                                "{0}order by DptPerfil, DptTpDepositante{0}",
                                vbCrLf, wWhere)
                FDvwFill(DvwResumoFaturas, Publico.JalviRenSql.Connection, wSelect, "", False, False, True, "")
                ' Same sums, also broken down by invoice; the per-title loop adds these rows into
                ' the matching DvwTitulos rows by company and invoice.
                wSelect = String.Format("select FtrEmpresa[empresa], FtrFatura[fatura], FtrVrLiquido[vr.líquido], DbtVrPagamento[vr.pagamento], DbtVencimento[vencimento], DbtPagamento[pagamento]," &
                                "{0}       IsNull(DptTpDepositante,0)[tp.dep], IsNull(DptPerfil,0)[perfil], IsNull(PfiNome,'')[nome], count(1)[vouchers], sum(CrfVrCorrida)[bruto]," &
                                "{0}       sum(CrfVrTaxa)[taxa] from TB_CRF" &
                                "{0}left join TB_DPT on DptDeposito=CrfDeposito" &
                                "{0}left join TB_PFI on PfiPerfil=IsNull(DptPerfil,0) and PfiInvestidor=0" &
                                "{0}left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura" &
                                "{0}left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
                                "{0}where {1}" &
                                "{0}group by FtrEmpresa, FtrFatura, FtrVrLiquido, DbtVrPagamento, DbtVencimento, DbtPagamento, DptPerfil, DptTpDepositante, PfiNome" &
                                "{0}order by FtrEmpresa, FtrFatura, DptPerfil, DptTpDepositante{0}",
                                vbCrLf, wWhere)
                FDvwFill(DvwResumo, Publico.JalviRenSql.Connection, wSelect, "", False, False, True, "")
                ' Each invoice entry with its history code and title; these feed both the list of
                ' H columns and their values per title.
                wSelect = String.Format("select DftEmpresa[empresa], DftFatura[fatura], FtrContrato[contrato], DftHistorico[hist], HtrTitulo[histórico], DftValor[valor], DftDescricao[descrição] from TB_DFT" &
                                "{0}left join TB_HTR on HtrHistorico=DftHistorico" &
                                "{0}left join TB_FTR on FtrEmpresa=DftEmpresa and FtrFatura=DftFatura" &
                                "{0}left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
                                "{0}where {1}" &
                                "{0}order by DftEmpresa, DftFatura",
                                vbCrLf, wWhere)
                FDvwFill(DvwLancamentos, Publico.JalviRenSql.Connection, wSelect, "", False, False, True, "")
                ' Column specs for the closing grid, comma-separated, each with four
                ' pipe-separated parts. The first twenty-two names follow the DvwRecebimentos
                ' select in the same order, because rows are copied into DvwTitulos by column
                ' index. The P, summary and H columns are appended after conveniadas further down.
                wDvwFechamento = "empresa|empresa|D|I,fatura|fatura|D|I,prévia|prévia|C|B,contrato|contrato|D|I,sacado|sacado|E|T,NF|NF|D|I,emissão|emissão|C|D,vencimento|vencimento|C|D,pagamento|pagamento|C|D,crédito|crédito|C|D,vouchers|vouchers|D|I,vr.emitido|vr.emitido|D|V,vr.recebido|vr.recebido|D|V,a menor|a menor|D|V,multa/mora|multa/mora|D|V,vr.diferença|vr.diferença|D|V,% dif|% dif|D|V,desc.MOT|desc.MOT|D|V,desc.CLI|desc.CLI|D|V,conta|conta|D|I,tipo|tipo|C|T,forma pgto|forma pgto|C|I,conveniadas|conveniadas|D|V"
                ' One row per matching debit. pagamento falls back to the due date when no payment
                ' date exists. desc.MOT and desc.CLI start at 0.00 and are filled from the ride
                ' discounts next. An empty result resets the form and ends the search.
                wSelect = String.Format("select DbtEmpresa[empresa], DbtDocumento[fatura], FtrPrevia[prévia], FtrContrato[contrato], CldNome[sacado], FtrNf[NF], convert(date, FtrNfEmitidaEm)[emissão]," &
                                "{0}       DbtVencimento[vencimento], IsNull(DbtPagamento, DbtVencimento)[pagamento], DbtCredito[crédito], FtrQtBoletos[vouchers], DbtVrDebito[vr.emitido]," &
                                "{0}       DbtVrPagamento[vr.recebido], JalviRen.dbo.fValorMenor(DbtVrDebito,DbtVrPagamento)[a menor], DbtVrMultaMora[multa/mora], DbtVrDiferenca[vr.diferença]," &
                                "{0}       DbtPcDiferenca[% dif], 0.00[desc.MOT], 0.00[desc.CLI], DbtConta[conta], DbtTipo[tipo], DbtFormaPagamento[forma pgto] from TB_DBT" &
                                "{0}       left join TB_FTR on DbtTipo=1 and FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento" &
                                "{0}       left join TB_CLD on CldContrato=FtrContrato" &
                                "{0}       where {1}" &
                                "{0}       order by FtrEmpresa, FtrFatura",
                                vbCrLf, wWhere)
                If Not FDvwFill(DvwRecebimentos, Publico.JalviRenSql.Connection, wSelect, "Nenhum título encontrado", False, False, True, "") Then
                    FFrmDefault(Me, False)
                    Exit Sub
                End If
                'carrega desc.MOTORISTA
                wSelect = String.Format("select CrfEmpresaFtr[empresa], CrfFatura[fatura], CrfContrato[contrato], sum(isnull(CrfVrDesconto, CrfVrDescontoMot))[desc.MOT], sum(CrfVrDescontoCli)[desc.CLI] from TB_CRF" &
                                "{0}left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura" &
                                "{0}left join TB_DBT on DbtEmpresa=CrfEmpresaFtr and DbtTipo=1 and DbtDocumento=CrfFatura" &
                                "{0}where CrfSituacao=5 and (isnull(CrfVrDesconto, CrfVrDescontoMot)>0 or CrfVrDescontoCli>0) and" &
                                "{0}{1}" &
                                "{0}group by CrfEmpresaFtr, CrfFatura, CrfContrato" &
                                "{0}order by CrfEmpresaFtr, CrfFatura, CrfContrato{0}",
                                vbCrLf, wWhere)
                ' Discounts are summed per invoice from rides with CrfSituacao=5 and a positive
                ' discount; desc.MOT takes CrfVrDesconto and falls back to CrfVrDescontoMot when
                ' it is null. Each discount row is compared with every received row, and a
                ' matching company and invoice copies both values, so the work grows with the
                ' product of the two row counts.
                If FDvwFill(DvwBoletos, Publico.JalviRenSql.Connection, wSelect, "", False, False, True, "") Then
                    For RowBoletos = 0 To DvwBoletos.RowCount - 1
                        For RowRecebidos = 0 To DvwRecebimentos.RowCount - 1
                            If FInteiro(DvwBoletos.Item("empresa", RowBoletos).Value) = FInteiro(DvwRecebimentos.Item("empresa", RowRecebidos).Value) And
                               FInteiro(DvwBoletos.Item("fatura", RowBoletos).Value) = FInteiro(DvwRecebimentos.Item("fatura", RowRecebidos).Value) Then
                                'carrega desc.MOTORISTA dos recebimentos
                                DvwRecebimentos.Item("desc.MOT", RowRecebidos).Value = Fdecimal(DvwBoletos.Item("desc.MOT", RowBoletos).Value)
                                DvwRecebimentos.Item("desc.CLI", RowRecebidos).Value = Fdecimal(DvwBoletos.Item("desc.CLI", RowBoletos).Value)
                            End If
                        Next
                    Next
                End If
                'carrega aInvestidores
                For RowRecebimentos = 0 To DvwResumoFaturas.RowCount - 1
                    ' Progress shows in TotaisTxt, which is why its earlier text was saved in
                    ' wTotaisQt.
                    FTxtTextoCor(TotaisTxt, $"Processando {RowRecebimentos + 1}/{DvwResumoFaturas.RowCount}", Color.Yellow, True)
                    ' Profile 0 is collected like any other profile, so it also receives a P
                    ' column.
                    wPerfil = FInteiro(DvwResumoFaturas.Item("perfil", RowRecebimentos).Value)
                    If aInvestidores.IndexOf(wPerfil) < 0 Then
                        aInvestidores.Add(wPerfil)
                    End If
                Next
                ' Selects rides with CrfSituacao=5 and no deposit, taken from type 1 debits paid
                ' in the picker period that have a positive value and no preview. perfil starts at
                ' 0 and taxa at @Taxa, which is 0, so the loop below can fill both; vr.taxa starts
                ' from CrfVrTaxa. The period comes from FPkrPeriodo on DbtPagamento, not from
                ' wWhere.
                wSelect = String.Format("declare @Taxa as numeric(5,2)=0{0}" &
                                "select CrfEmpresaFtr[empresa], CrfFatura[fatura], CrfContrato[contrato], CrfPrestador[prestador], CrfData[data], CrfQru[qru], CrfPrefixo[prefixo], 0[perfil]," &
                                "{0}       CrfVrCorrida[vr.corrida], isnull(CrfVrDesconto, CrfVrDescontoMot)[desc.MOT], @Taxa[taxa], CrfVrTaxa[vr.taxa], CrfVrDescontoCli[desc.CLI]," &
                                "{0}       DptTpDepositante[tp.dep], CrfDeposito[RD], CldContrato[conveniada], CrfRtDestino[RT destino], CrfQruDestino[QRU destino] from" &
                                "{0}       (select CrfEmpresaFtr, CrfFatura, CrfContrato, CrfPrestador, CrfData, CrfQru, CrfPrefixo, CrfVrCorrida, CrfVrDesconto, CrfVrDescontoMot, CrfVrTaxa," &
                                "{0}               CrfVrDescontoCli, CrfDeposito, CrfRtDestino, CrfQruDestino from TB_CRF where CrfSituacao=5 and CrfFatura in" &
                                "{0}               (select DbtDocumento from TB_DBT left join TB_FTR on FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento" &
                                "{0}                       where {1} and DbtTipo=1 and DbtSituacao=2 and DbtVrDebito>0 and FtrPrevia is null) and CrfDeposito is null)[T1]{0}       left join TB_CLD on CldIdTransbordo=CrfRtDestino" &
                                "{0}       left join TB_DPT on DptDeposito=CrfDeposito and isnull(CrfDeposito,0)<>0{0}       order by CrfEmpresaFtr, CrfFatura{0}",
                                vbCrLf,
                                FPkrPeriodo("DbtPagamento", PagamentoCreditoDePkr, PagamentoCreditoAtePkr, False, False))
                FFrmWait(Me)
                ' DvwBoletos is reused here: the discount rows are replaced by these ride rows.
                If FDvwFill(DvwBoletos, Publico.JalviRenSql.Connection, wSelect, "", False, False, True, "") Then
                    wCorridasSemPerfil = ""
                    For RowBoletos = 0 To DvwBoletos.RowCount - 1
                        FTxtTextoCor(TotaisTxt, $"Processando boletos {RowBoletos + 1}/{DvwBoletos.RowCount}", Color.Yellow, True)
                        wPrefixo = FInteiro(DvwBoletos.Item("prefixo", RowBoletos).Value)
                        wRd = FInteiro(DvwBoletos.Item("RD", RowBoletos).Value)
                        wOutroDep = FInteiro(DvwBoletos.Item("RT destino", RowBoletos).Value)
                        ' Rides with no deposit and no transfer destination are marked Unidade and
                        ' priced by the profile that PFI.FPfiPerfil returns for the ride prefix.
                        ' The fee is the ride value less the driver discount, times the rate,
                        ' rounded to cents: vr.corrida 50.00, desc.MOT 10.00 and rate 12.5 give
                        ' 40.00 × 0.125 = 5.00. When the rate is not positive, the row keeps
                        ' perfil 0 and its original vr.taxa, and its QRU is recorded for the
                        ' warning. Rides with a transfer destination are marked Conveniada.
                        If wRd = 0 Then
                            If wOutroDep = 0 Then
                                DvwBoletos.Item("tp.dep", RowBoletos).Value = Publico.EDptTpDepositante.Unidade
                                wPerfil = PFI.FPfiPerfil(PFI.FPfiList(), wPrefixo)
                                If aInvestidores.IndexOf(wPerfil) < 0 Then
                                    aInvestidores.Add(wPerfil)
                                End If
                                AliqInvestidor = New PFI(wPerfil, 0).Aliquota
                                If AliqInvestidor > 0 Then
                                    VrBrutoInvestidor = Fdecimal(DvwBoletos.Item("vr.corrida", RowBoletos).Value)
                                    VrDescontoInvestidor = Fdecimal(DvwBoletos.Item("desc.MOT", RowBoletos).Value)
                                    VrTaxaInvestidor = FRound((VrBrutoInvestidor - VrDescontoInvestidor) * (AliqInvestidor / 100), 2)
                                    DvwBoletos.Item("perfil", RowBoletos).Value = wPerfil
                                    DvwBoletos.Item("taxa", RowBoletos).Value = AliqInvestidor
                                    DvwBoletos.Item("vr.taxa", RowBoletos).Value = VrTaxaInvestidor
                                Else
                                    wQru = FInteiro(DvwBoletos.Item("qru", RowBoletos).Value)
                                    wCorridasSemPerfil += If(wCorridasSemPerfil = "", "", ", ") & wQru.ToString()
                                End If
                            Else
                                DvwBoletos.Item("tp.dep", RowBoletos).Value = Publico.EDptTpDepositante.Conveniada
                            End If
                        End If
                    Next
                    ' A comma in the list means more than one ride, which selects the plural
                    ' message with the list on its own lines.
                    If wCorridasSemPerfil <> "" Then
                        If wCorridasSemPerfil.Contains(",") Then
                            FMsg(String.Format("Corridas sem perfil de investimento:{0}{0}{1}", vbCrLf, wCorridasSemPerfil), MessageBoxIcon.Exclamation)
                        Else
                            FMsg("Corrida sem perfil de investimento: " + wCorridasSemPerfil, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
                'processa o relatório
                FFrmWait(Me)
                ' Sorting puts the P columns in ascending profile order. wApply keeps only
                ' non-zero profiles, so profiles {0, 3, 7} give three P columns and the wApply
                ' text 3,7.
                aInvestidores.Sort()
                For Investidor = 0 To aInvestidores.Count - 1
                    wDvwFechamento += String.Format(",P{0}|P{0}|D|V", F_StrZero(aInvestidores(Investidor), 4))
                    wApply += If(aInvestidores(Investidor) <> 0, If(wApply = "", "", ",") & aInvestidores(Investidor).ToString, "")
                Next
                ' The six summary columns are added only when some profile exists; the loops below
                ' accumulate into them for every title.
                If aInvestidores.Count > 0 Then wDvwFechamento += ",vr.conveniadas|vr.conveniadas|D|V,não dep|não dep|D|V,vr.controle|vr.controle|D|V,vr.bruto|vr.bruto|D|V,vr.taxa|vr.taxa|D|V,vr.custo|vr.custo|D|V"
                ' Collects distinct positive history codes from the entries, each with its title.
                For RowLancamentos = 0 To DvwLancamentos.RowCount - 1
                    wHistorico = FInteiro(DvwLancamentos.Item("hist", RowLancamentos).Value)
                    If wHistorico > 0 And wHistoricos.IndexOf(wHistorico) < 0 Then
                        wHistoricos.Add(wHistorico)
                        wHstList.Add($"{F_StrZero(wHistorico, 4)}|{FTexto(DvwLancamentos.Item("histórico", RowLancamentos).Value, 0)}")
                    End If
                Next
                wHistoricos.Sort()
                wHstList.Sort()
                For Historico = 0 To wHistoricos.Count - 1
                    ' Each H column takes the history title as its header, read from the part
                    ' after the pipe in wHstList.
                    wDvwFechamento += String.Format(",H{0}|{1}|D|V", F_StrZero(wHistoricos(Historico), 4), wHstList(Historico).Split("|"c)(1))
                Next
                ' The Tag marks the grid for this report, and FDvwCreate builds DvwTitulos from
                ' the accumulated specs.
                DvwTitulos.Tag = "Novo Fechamento"
                FDvwCreate(DvwTitulos, wDvwFechamento.Split(","c), False, "")
                FFrmWait(Me)
                ' Adds one DvwTitulos row per received title and fills it by column index. Writing
                ' to row RowRecebidos hits the row just added only because the grid starts this
                ' loop with no rows. DBNull values are skipped, so those cells keep their
                ' defaults.
                For RowRecebidos = 0 To DvwRecebimentos.RowCount - 1
                    FTxtTextoCor(TotaisTxt, $"Processando fatura {FInteiro(DvwRecebimentos.Item("fatura", RowRecebidos).Value)} ({RowRecebidos + 1}/{DvwRecebimentos.RowCount})", Color.Yellow, True)
                    'carrega a primeira linha
                    DvwTitulos.Rows.Add()
                    For Column = 0 To DvwRecebimentos.Columns.Count - 1
                        If Not IsDBNull(DvwRecebimentos.Item(Column, RowRecebidos).Value) Then
                            DvwTitulos.Item(Column, RowRecebidos).Value = DvwRecebimentos.Item(Column, RowRecebidos).Value
                        End If
                    Next
                Next
                'acerta a largura das colunas
                DvwTitulos.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                'carrega pdv.via e pdv.brilanix, histórico
                For RowTitulos = 0 To DvwTitulos.RowCount - 1
                    FTxtTextoCor(TotaisTxt, $"Processando {RowTitulos + 1}/{DvwTitulos.RowCount}", Color.Yellow, True)
                    ' Each resumo row of the same invoice goes to one bucket. tp.dep 2 adds its
                    ' bruto to vr.conveniadas; tp.dep 1 with profile 0 adds it to vr.controle; any
                    ' other type with profile 0 adds it to não dep. Otherwise the fee goes into
                    ' that profile's P column, bruto and taxa accumulate, and vr.custo is
                    ' recomputed.
                    For RowResumo = 0 To DvwResumo.RowCount - 1
                        If FInteiro(DvwTitulos.Item("empresa", RowTitulos).Value) = FInteiro(DvwResumo.Item("empresa", RowResumo).Value) And
                           FInteiro(DvwTitulos.Item("fatura", RowTitulos).Value) = FInteiro(DvwResumo.Item("fatura", RowResumo).Value) Then
                            wTipoDep = FInteiro(DvwResumo.Item("tp.dep", RowResumo).Value)
                            wPerfil = FInteiro(DvwResumo.Item("perfil", RowResumo).Value)
                            If wTipoDep = 2 Then
                                DvwTitulos.Item("vr.conveniadas", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.conveniadas", RowTitulos).Value) +
                                                                                      Fdecimal(DvwResumo.Item("bruto", RowResumo).Value)
                            Else
                                If wTipoDep = 1 And wPerfil = 0 Then
                                    DvwTitulos.Item("vr.controle", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.controle", RowTitulos).Value) +
                                                                                       Fdecimal(DvwResumo.Item("bruto", RowResumo).Value)
                                Else
                                    If wPerfil = 0 Then
                                        DvwTitulos.Item("não dep", RowTitulos).Value = Fdecimal(DvwTitulos.Item("não dep", RowTitulos).Value) +
                                                                                       Fdecimal(DvwResumo.Item("bruto", RowResumo).Value)
                                    Else
                                        wColuna = "P" + F_StrZero(FInteiro(DvwResumo.Item("perfil", RowResumo).Value), 4)
                                        ' The P cell is set to this row's fee rather than added to
                                        ' it.
                                        DvwTitulos.Item(wColuna, RowTitulos).Value = Fdecimal(DvwResumo.Item("taxa", RowResumo).Value)
                                        DvwTitulos.Item("vr.bruto", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.bruto", RowTitulos).Value) +
                                                                                        Fdecimal(DvwResumo.Item("bruto", RowResumo).Value)
                                        DvwTitulos.Item("vr.taxa", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.taxa", RowTitulos).Value) +
                                                                                       Fdecimal(DvwResumo.Item("taxa", RowResumo).Value)
                                        ' Recomputed from the running totals on every matching
                                        ' row: vr.bruto 300.00, desc.MOT 20.00 and vr.taxa 36.00
                                        ' give a cost of 244.00.
                                        DvwTitulos.Item("vr.custo", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.bruto", RowTitulos).Value) -
                                                                                        Fdecimal(DvwTitulos.Item("desc.MOT", RowTitulos).Value) -
                                                                                        Fdecimal(DvwTitulos.Item("vr.taxa", RowTitulos).Value)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    'carrega lancamentos
                    For RowLancamentos = 0 To DvwLancamentos.RowCount - 1
                        ' History values of the same invoice go into the H column for their code.
                        If FInteiro(DvwTitulos.Item("empresa", RowTitulos).Value) = FInteiro(DvwLancamentos.Item("empresa", RowLancamentos).Value) And
                           FInteiro(DvwTitulos.Item("fatura", RowTitulos).Value) = FInteiro(DvwLancamentos.Item("fatura", RowLancamentos).Value) Then
                            wHistorico = FInteiro(DvwLancamentos.Item("hist", RowLancamentos).Value)
                            wColuna = "H" + F_StrZero(FInteiro(DvwLancamentos.Item("hist", RowLancamentos).Value), 4)
                            DvwTitulos.Item(wColuna, RowTitulos).Value = Fdecimal(DvwLancamentos.Item("valor", RowLancamentos).Value)
                        End If
                    Next
                    'carrega conveniadas
                    If DvwBoletos.RowCount > 0 Then
                        For RowBoletos = 0 To DvwBoletos.RowCount - 1
                            If FInteiro(DvwTitulos.Item("empresa", RowTitulos).Value) = FInteiro(DvwBoletos.Item("empresa", RowBoletos).Value) And
                               FInteiro(DvwTitulos.Item("fatura", RowTitulos).Value) = FInteiro(DvwBoletos.Item("fatura", RowBoletos).Value) Then
                                wOutroDep = FInteiro(DvwBoletos.Item("RT destino", RowBoletos).Value)
                                wPrefixo = FInteiro(DvwBoletos.Item("prefixo", RowBoletos).Value)
                                wPerfil = FInteiro(DvwBoletos.Item("perfil", RowBoletos).Value)
                                VrBrutoInvestidor = Fdecimal(DvwBoletos.Item("vr.corrida", RowBoletos).Value)
                                VrTaxaInvestidor = Fdecimal(DvwBoletos.Item("vr.taxa", RowBoletos).Value)
                                If wOutroDep = 0 Then
                                    wColuna = "P" + F_StrZero(FInteiro(DvwBoletos.Item("perfil", RowBoletos).Value), 4)
                                    DvwTitulos.Item(wColuna, RowTitulos).Value = Fdecimal(DvwTitulos.Item(wColuna, RowTitulos).Value) +
                                                                                 Fdecimal(DvwBoletos.Item("vr.taxa", RowBoletos).Value)
                                    DvwTitulos.Item("vr.bruto", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.bruto", RowTitulos).Value) +
                                                                                     Fdecimal(DvwBoletos.Item("vr.corrida", RowBoletos).Value)
                                    DvwTitulos.Item("vr.taxa", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.taxa", RowTitulos).Value) +
                                                                                    Fdecimal(DvwBoletos.Item("vr.taxa", RowBoletos).Value)
                                    DvwTitulos.Item("vr.custo", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.bruto", RowTitulos).Value) -
                                                                                    Fdecimal(DvwTitulos.Item("vr.taxa", RowTitulos).Value)
                                Else
                                    DvwTitulos.Item("vr.conveniadas", RowTitulos).Value = Fdecimal(DvwTitulos.Item("vr.conveniadas", RowTitulos).Value) +
                                                                                          Fdecimal(DvwBoletos.Item("vr.corrida", RowBoletos).Value)
                                End If
                            End If
                        Next
                    End If
                Next
                ' DvwResumoFaturas is rebuilt from the wDvwResumoFaturas specs to hold the totals;
                ' its descrição and valor columns are written below.
                FDvwCreate(DvwResumoFaturas, wDvwResumoFaturas.Split(","c), False, "")
                FFrmWait(Me)
                'calcula os totais
                Dim aColunas As New List(Of String)
                Dim aDescricao As New List(Of String)
                Dim aLinha As New List(Of Decimal)
                Dim wTributos As Integer = -1
                aColunas.AddRange({"vr.emitido", "vr.recebido", "a menor", "multa/mora", "vr.diferença"})
                aDescricao.AddRange({"vr.emitido", "vr.recebido", "a menor", "multa/mora", "vr.diferença"})
                ' New Decimal(4) {} has upper bound 4, so it adds five zeros, one per fixed column
                ' above.
                aLinha.AddRange(New Decimal(4) {})
                ' Every column after forma pgto is also totaled: conveniadas, the P columns, the
                ' summary columns and the H columns. If forma pgto is absent, only the five fixed
                ' columns are totaled.
                For Column = 0 To DvwTitulos.Columns.Count - 1
                    If DvwTitulos.Columns(Column).Name = "forma pgto" Then
                        wTributos = Column + 1
                        Exit For
                    End If
                Next
                If wTributos >= 0 Then
                    For Column = wTributos To DvwTitulos.Columns.Count - 1
                        aColunas.Add(DvwTitulos.Columns(Column).Name)
                        aDescricao.Add(DvwTitulos.Columns(Column).HeaderText)
                        aLinha.Add(0)
                    Next
                End If
                ' Sums each listed column over every title row.
                For Row = 0 To DvwTitulos.RowCount - 1
                    For Column = 0 To aLinha.Count - 1
                        aLinha(Column) += Fdecimal(DvwTitulos.Item(aColunas(Column), Row).Value)
                    Next
                Next
                'calcula parte investidores
                If wApply <> "" Then
                    wSelect = String.Format("select PfiInvestidor from TB_PFI where PfiPerfil in ({0}) and PfiInvestidor>0 group by PfiInvestidor order by PfiInvestidor", wApply)
                    ' Distinct investors of the listed profiles, in ascending order; aOtherValue
                    ' holds a running share for each at the same index.
                    Dim aList() As String = FSqlIntegerList(wSelect, Publico.JalviRenSql.Connection, "PfiInvestidor").Split(","c)
                    Dim OutroDep As Integer
                    Dim aOutrosDeps As New List(Of Integer)
                    Dim aOtherValue As New List(Of Decimal)
                    For OutroDep = 0 To aList.Count - 1
                        aOutrosDeps.Add(aList(OutroDep))
                        aOtherValue.Add(0)
                    Next
                    Dim aDepositante As New List(Of Integer)
                    Dim aTaxa As New List(Of Decimal)
                    Dim aValor As New List(Of Decimal)
                    Dim ValorTotal As Decimal
                    For Column = 0 To aLinha.Count - 1
                        ' A P column is recognized by its letter, a length of five and a positive
                        ' number after the letter, so the profile 0 column is left out of the
                        ' split.
                        If aColunas(Column).StartsWith("P") And aColunas(Column).Length = 5 And UInteger.TryParse(aColunas(Column).Substring(1, 4), wPerfil) And wPerfil > 0 Then
                            aDepositante.Clear()
                            aTaxa.Clear()
                            aValor.Clear()
                            ValorTotal = 0
                            wSelect = String.Format("select PfiInvestidor, PfiAliquota from TB_PFI where PfiPerfil={0} and PfiInvestidor>0", wPerfil)
                            Using Command As New SqlCommand(wSelect, Publico.JalviRenSql.Connection)
                                Using Reader As SqlClient.SqlDataReader = Command.ExecuteReader()
                                    While Reader.Read()
                                        wInvestidor = FInteiro(Reader("PfiInvestidor"))
                                        AliqInvestidor = Fdecimal(Reader("PfiAliquota"))
                                        ' ValorTotal is the sum of the rates and serves as the
                                        ' denominator. A zero sum with two or more investors makes
                                        ' the division raise an error, which the Catch reports.
                                        ValorTotal += AliqInvestidor
                                        aDepositante.Add(wInvestidor)
                                        aTaxa.Add(AliqInvestidor)
                                        aValor.Add(0)
                                    End While
                                End Using
                            End Using
                            ' The remainder starts at the column total, and each share is taken
                            ' off it, so the last investor gets whatever rounding left over.
                            VrTaxaInvestidor = aLinha(Column)
                            For Investidor = 0 To aDepositante.Count - 1
                                aValor(Investidor) = If(Investidor = aDepositante.Count - 1,
                                                        VrTaxaInvestidor,
                                                        FRound(aLinha(Column) * (aTaxa(Investidor) / ValorTotal), 2))
                                ' Shares are added only for investors found in the distinct list.
                                OutroDep = aOutrosDeps.IndexOf(aDepositante(Investidor))
                                If OutroDep >= 0 Then
                                    aOtherValue(OutroDep) += aValor(Investidor)
                                End If
                                VrTaxaInvestidor -= aValor(Investidor)
                            Next
                        End If
                    Next
                    For OutroDep = 0 To aOutrosDeps.Count - 1
                        wInvestidor = aOutrosDeps(OutroDep)
                        ' Numbers up to 99 are labelled as a company share, larger ones as an
                        ' investor share.
                        aColunas.Add("I" + F_StrZero(wInvestidor, 4))
                        aDescricao.Add($"Taxa (parte {If(wInvestidor <= 99, "empresa", "investidor")} {wInvestidor})")
                        aLinha.Add(aOtherValue(OutroDep))
                    Next
                End If
                ' One totals row per entry; writing at row index Column works because the grid was
                ' rebuilt empty.
                For Column = 0 To aLinha.Count - 1
                    DvwResumoFaturas.Rows.Add()
                    DvwResumoFaturas.Item("descrição", Column).Value = aDescricao(Column)
                    DvwResumoFaturas.Item("valor", Column).Value = aLinha(Column)
                Next
                'acerta? a largura das colunas
                DvwResumoFaturas.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                ' Plural endings follow the row count: 1 título encontrado, otherwise títulos
                ' encontrados.
                FTxtTextoCor(TotaisTxt, $"{DvwTitulos.RowCount} título{If(DvwTitulos.RowCount = 1, "", "s")} encontrado{If(DvwTitulos.RowCount = 1, "", "s")}", Color.LightGreen, True)
                FFrmDefault(Me, False)
                DvwResumoFaturas.Enabled = True
                DvwResumoFaturas.Visible = True
                DvwTitulos.Visible = True
                ' Leaves before the totals query; FFrmDefault has already run.
                Exit Sub
            End If
            ' Received type 2 debits get a summary by date, account and payment form in
            ' DvwResumoFaturas. Its filter is built apart from wWhere and holds only the period on
            ' the chosen date column, the company and the account. The search then goes on to the
            ' totals and the titles grid.
            If wSituacao = 2 And wTipo = 2 Then
                If ResumirPorCbx.SelectedIndex = 2 Or PagamentoCreditoDeLbl.Text.StartsWith(cCredito) Then
                    wTaxaProporcional = FPkrPeriodo("DbtCredito", PagamentoCreditoDePkr, PagamentoCreditoAtePkr, True, False)
                Else
                    wTaxaProporcional = FPkrPeriodo("DbtPagamento", PagamentoCreditoDePkr, PagamentoCreditoAtePkr, True, False)
                End If
                If EmpresaCbx.SelectedIndex > 0 Then
                    wTaxaProporcional += String.Format(" and DbtEmpresa={0}", EmpresaCbx.SelectedIndex)
                End If
                If ContaCbx.SelectedIndex > 0 Then
                    ' The selected account item is placed here as it stands, not passed through
                    ' FInteiro as wConta is.
                    wTaxaProporcional += String.Format(" and DbtConta={0}", ContaCbx.SelectedItem)
                End If
                aPorPagamento(1) = String.Format(aPorPagamento(0), vbCrLf, wPrioridade, wTaxaProporcional, wPrioridadeGroupBy, wPrioridadeOrderBy)
                FDvwFill(Me, DvwResumoFaturas, aPorPagamento)
            End If
            ' wSelectTotais takes the line break and wWhere. Each total is reset to 0 first and
            ' keeps that value when no row is read.
            wSelect = String.Format(wSelectTotais, vbCrLf, wWhere)
            Using Command As New SqlCommand(wSelect, Publico.JalviRenSql.Connection)
                Using Reader As SqlClient.SqlDataReader = Command.ExecuteReader()
                    wQuant = 0
                    wVrDevido = 0
                    wVrPago = 0
                    wVrConveniadas = 0
                    If Reader.Read Then
                        wQuant = FInteiro(Reader("quant"))
                        wVrDevido = Fdecimal(Reader("vr.emitido"))
                        wVrPago = Fdecimal(Reader("vr.recebido"))
                        wVrConveniadas = Fdecimal(Reader("conveniadas"))
                    End If
                End Using
            End Using
            ' When no title is found, closing mode shows the date and message in TotaisTxt and the
            ' other modes raise an alert. Either way the search stops without loading titles.
            If wQuant = 0 Then
                If FechamentoChk.Visible And FechamentoChk.Checked Then
                    TotaisTxt.Text = PagamentoCreditoDePkr.Value.Date.ToShortDateString() & ": Nenhum título encontrato"
                Else
                    FSemErrosAlertas("Nenhum título encontrado", "")
                End If
                Exit Sub
            End If
            ' In closing mode the line starts with the start date and a colon; a count of 1 drops
            ' the plural s.
            TotaisTxt.Text = String.Format("{0}{1} título{2} / vr.emitido {3} / vr.recebido {4} / conveniadas {5}",
                                           If(Not (FechamentoChk.Visible And FechamentoChk.Checked), "", PagamentoCreditoDePkr.Value.Date.ToShortDateString() & ": "),
                                           wQuant, If(wQuant = 1, "", "s"), FdecimalMask(wVrDevido, False, True, 0), FdecimalMask(wVrPago, False, True, 0), FdecimalMask(wVrConveniadas, False, True, 0))
            ' The detail grid loads only when the count is within wLimiteDeConsulta or
            ' PodeExecederLimiteDeConsulta allows more.
            If wQuant <= wLimiteDeConsulta Or PodeExecederLimiteDeConsulta Then
                ' Closing mode uses the InvestidoresSP template with the full picker values and
                ' the company index. Otherwise the titles template runs with wWhere, ordered by
                ' due date, company and document. The Tag tells the two layouts apart.
                If FechamentoChk.Visible And FechamentoChk.Checked Then
                    wSelect = String.Format(InvestidoresSP, vbCrLf, FSqlDtHr(PagamentoCreditoDePkr.Value, False, ","), FSqlDtHr(PagamentoCreditoAtePkr.Value, False, ","), EmpresaCbx.SelectedIndex)
                    DvwTitulos.Tag = "Fechamento"
                Else
                    wOrderBy = "DbtVencimento, DbtEmpresa, DbtDocumento"
                    wSelect = String.Format(wSelectTitulos, vbCrLf, wWhere, wOrderBy)
                    DvwTitulos.Tag = "Títulos"
                End If
                FFrmWait(Me)
                ' The per-title closing figures run only when the fill succeeded and the query
                ' carries the investidor placeholder columns that InvestidoresSP defines.
                If FDvwFill(DvwTitulos, Publico.JalviRenSql.Connection, wSelect, "Nenhum título encontrado", True, False, True, "") And wSelect.Contains("investidor") Then
                    Dim wFaturaBruto As Decimal = 0
                    Dim wVrLiquido As Decimal = 0
                    Dim wTotalTaxaAdmSp As Decimal = 0
                    Dim wTotalTaxaForaSp As Decimal = 0
                    Dim wTotalInvestidor As Decimal = 0
                    Dim wTaxaAdmSemBrilanix As Decimal = 0
                    Dim wMultaJuros As Decimal = 0
                    Dim wConveniadas As Decimal = 0
                    Dim wTotal As Decimal = 0
                    Dim wValor As Decimal
                    Dim wDescAbat As Decimal
                    Dim wMultaJurosTitulo As Decimal
                    Dim ViaCor As Decimal
                    Dim wTaxaAdmSp As Decimal
                    Dim wTaxaForaSp As Decimal
                    Dim BrilanixCor As Decimal
                    Dim wConveniadasTitulo As Decimal
                    Dim wInvestidorLiquido As Decimal
                    Dim wTaxaAdmMenosBrilanix As Decimal
                    FFrmWait(Me)
                    FechamentoPnl.Visible = True
                    ' For each title, the ride value and fee sums come from TB_CRF for that
                    ' invoice. custo motorista is bruto less fee, and investidor líquido is the
                    ' fee. The last column is the received value less multa/juros, driver cost,
                    ' investor part, conveniadas, taxa adm SP and taxa fora SP. For example 1000 −
                    ' 10 − 720 − 80 − 50 − 20 − 5 = 115.
                    For RowTitulos = 0 To DvwTitulos.RowCount - 1
                        wValor = Fdecimal(DvwTitulos.Item("recebido", RowTitulos).Value)
                        wDescAbat = Fdecimal(DvwTitulos.Item("desc/abat", RowTitulos).Value)
                        wMultaJurosTitulo = Fdecimal(DvwTitulos.Item("multa/juros", RowTitulos).Value)
                        ViaCor = Fdecimal(DvwTitulos.Item("via", RowTitulos).Value)
                        BrilanixCor = Fdecimal(DvwTitulos.Item("brilanix", RowTitulos).Value)
                        wConveniadasTitulo = Fdecimal(DvwTitulos.Item("Conveniadas", RowTitulos).Value)
                        VrTaxaInvestidor = 0
                        ' One query per title row, with company and invoice read through FInteiro
                        ' and written into the text as numbers. wFaturaBruto and wVrLiquido keep
                        ' their previous values if no row is read.
                        Using Repair As New SqlCommand($"select sum(CrfVrCorrida)[vr.corrida], sum(CrfVrTaxa)[vr.taxa] from TB_CRF where CrfEmpresaFtr={FInteiro(DvwTitulos.Item("empresa", RowTitulos).Value)} and CrfFatura={FInteiro(DvwTitulos.Item("fatura", RowTitulos).Value)}", Publico.JalviRenSql.Connection)
                            Using FinanceiroTitulos As SqlDataReader = Repair.ExecuteReader()
                                If FinanceiroTitulos.Read() Then
                                    wFaturaBruto = Fdecimal(FinanceiroTitulos("vr.corrida"))
                                    VrTaxaInvestidor = Fdecimal(FinanceiroTitulos("vr.taxa"))
                                    wVrLiquido = wFaturaBruto - VrTaxaInvestidor
                                End If
                            End Using
                        End Using
                        wInvestidorLiquido = VrTaxaInvestidor
                        wTaxaAdmSp = Fdecimal(DvwTitulos.Item("taxa adm SP", RowTitulos).Value)
                        wTaxaForaSp = Fdecimal(DvwTitulos.Item("taxa fora SP", RowTitulos).Value)
                        wTaxaAdmMenosBrilanix = wValor - wMultaJurosTitulo - wVrLiquido - wInvestidorLiquido - wConveniadasTitulo - wTaxaAdmSp - wTaxaForaSp
                        DvwTitulos.Item("custo motorista", RowTitulos).Value = wVrLiquido
                        DvwTitulos.Item("investidor líquido", RowTitulos).Value = wInvestidorLiquido
                        DvwTitulos.Item("taxa adm - brilanix", RowTitulos).Value = wTaxaAdmMenosBrilanix
                        wTotalTaxaAdmSp += wTaxaAdmSp
                        wTotalTaxaForaSp += wTaxaForaSp
                        wTotalInvestidor += wInvestidorLiquido
                        wTaxaAdmSemBrilanix += wTaxaAdmMenosBrilanix
                        wMultaJuros += wMultaJurosTitulo
                        wConveniadas += wConveniadasTitulo
                    Next
                    FFrmDefault(Me, False)
                    ' The grand total adds the six accumulated totals and is shown with the others
                    ' in the closing panel.
                    wTotal = wTotalTaxaAdmSp + wTotalTaxaForaSp + wTotalInvestidor + wTaxaAdmSemBrilanix + wMultaJuros + wConveniadas
                    TaxaAdmSpTxt.Text = FdecimalMask(wTotalTaxaAdmSp, True, False, 0)
                    TaxaForaSpTxt.Text = FdecimalMask(wTotalTaxaForaSp, True, False, 0)
                    InvestidorLiquidoTxt.Text = FdecimalMask(wTotalInvestidor, True, False, 0)
                    TaxaAdmSemFujiTxt.Text = FdecimalMask(wTaxaAdmSemBrilanix, True, False, 0)
                    MultaJurosTxt.Text = FdecimalMask(wMultaJuros, True, False, 0)
                    ConveniadasTxt.Text = FdecimalMask(wConveniadas, True, False, 0)
                    TotalTxt.Text = FdecimalMask(wTotal, True, False, 0)
                End If
                If DvwTitulos.RowCount > 0 Then
                    ' For situation index 1 the pagamento column holds the expected date, hence
                    ' the header previsão.
                    If SituacaoCbx.SelectedIndex = 1 Then
                        DvwTitulos.Columns("pagamento").HeaderText = "previsão"
                    End If
                End If
                ' Contact columns load only when the query has a contatado em column and
                ' ContatoChk is checked. Each row reads the newest TB_OCR occurrence for TB_DBT
                ' whose key is company, type and invoice joined by pipes, such as 1|1|12345.
                If DvwTitulos.RowCount > 0 And ContatoChk.Checked And wSelect.Contains("contatado em") Then
                    FFrmWait(Me)
                    For Row = 0 To DvwTitulos.RowCount - 1
                        wSelectOcr = String.Format("declare @Empresa tinyint={1}{0}" &
                                                   "        @Tipo    tinyint={2}{0}" &
                                                   "        @Fatura  int={3}{0}" &
                                                   "        @Chave   varchar(256){0}{0}" &
                                                   "set @Chave=ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Fatura)){0}{0}" &
                                                   "select top 1 OcrDataHora, OcrUsuario, replace(OcrOcorrencia,'[CrLf]',' ')[OcrOcorrencia]{0}" &
                                                   "       from TB_OCR where OcrTabela='TB_DBT' and OcrChave=@Chave order by OcrDataHora desc",
                                                   vbCrLf,
                                                   FSqlNumeric(DvwTitulos.Item("empresa", Row).Value, ",", True),
                                                   FSqlNumeric(DvwTitulos.Item("tipo", Row).Value, ",", True),
                                                   FSqlNumeric(DvwTitulos.Item("fatura", Row).Value, ",", True)).Replace("[CrLf]", "{0}")
                        Using Command As New SqlCommand(wSelectOcr, Publico.JalviRenSql.Connection)
                            Using Reader As SqlClient.SqlDataReader = Command.ExecuteReader()
                                If Reader.Read Then
                                    DvwTitulos.Item("contatado em", Row).Value = Reader("OcrDataHora")
                                    DvwTitulos.Item("contatado por", Row).Value = Reader("OcrUsuario")
                                    DvwTitulos.Item("obs contato", Row).Value = Reader("OcrOcorrencia")
                                End If
                            End Using
                        End Using
                    Next
                End If
                ' With the closing option hidden, type 1 hides prefixo and type 2 hides contrato.
                If Not FechamentoChk.Visible Then
                    If TipoCbx.SelectedIndex = 1 Then
                        DvwTitulos.Columns("prefixo").Visible = False
                    Else
                        If TipoCbx.SelectedIndex = 2 Then
                            DvwTitulos.Columns("contrato").Visible = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in the steps above is handed to FErro with the form; the form is then
            ' reset below.
            FErro(ex, Me, "")
        End Try
        ' Runs after normal completion and after the Catch. The Exit Sub paths inside the Try skip
        ' it, and the closing path calls it before leaving.
        FFrmDefault(Me, False)
    End Sub

End Class
