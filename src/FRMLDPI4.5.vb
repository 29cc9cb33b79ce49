' Builds and shows the analytic balance and the expense statement for a company and closing
' number, and prints whichever grid was last filled. Each report handler fills a SQL template held
' at index 0 of one array into index 1 of the report's array, passes that array to FDvwFill, then
' writes the report header into index 4. It also renumbers the rows so that printing can restore
' the loaded order. Both report handlers record the filled grid in wDvwName, which
' ImprimirBtn_Click checks along with the grid's visibility, so a report button must run before
' printing. The handlers share wEmpresa, wNrFechamento, wDataDe and the previous-closing and
' last-closing check boxes.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports ZXing

Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

    'Botões----------------------------------------
    Private Sub AnaliticoBtn_Click(sender As Object, e As EventArgs) Handles AnaliticoBtn.Click
        Try
            ' wEmpresa is used as already set, because unlike ExtratoBtn_Click this handler does
            ' not read EmpresasCbx. With no closings listed, only the open (previous) report is
            ' possible, so the check box is forced on and the closing number becomes 0.
            If Not HorarioEVersaoCorretos() Then Exit Sub
            If NrFechamentoCbx.Items.Count = 0 Then
                FechamentoPrevioChk.Checked = True
                wNrFechamento = 0
            Else
                wNrFechamento = Val(NrFechamentoCbx.SelectedItem)
            End If
            ' Before building anything, counts the company's open debit postings across all dates:
            ' 'D' history type, positive account group and no closing number. A count of zero ends
            ' the handler with a warning.
            If FechamentoPrevioChk.Checked Then
                wSelect = String.Format("select count(1) from TB_LDP " _
                        & "left join TB_HTR on HtrHistorico=LdpHistorico " _
                        & "where LdpEmpresa={0} and LdpGrupoIdContabil>0 and HtrTipo='D' and LdpNrFechamento is null", wEmpresa)
                If FInteiro(FSqlExecuteScalar(wSelect)) = 0 Then
                    FMsg("Nenhum lançamento encontrado", MessageBoxIcon.Warning) : Exit Sub
                End If
            End If
            'Where Grupo
            If FechamentoPrevioChk.Checked Or DetalharSomenteUltimoFechamentoChk.Checked Then
                ' The filter texts are kept in fields rather than locals, so they are cleared here
                ' to stop text from an earlier click leaking into this run.
                wWhereGrupoZero = ""
                wWhereGrupo = ""
                ' Collects the distinct group heads that the relevant postings touch. Each account
                ' id is truncated to its thousand, so 2315 becomes 2000. The preview query limits
                ' postings to wDataDe through the FECHAR picker date and to unclosed ones, while
                ' the closed query takes those of the chosen closing.
                If FechamentoPrevioChk.Checked Then
                    wSelect = {String.Format("Declare @Empresa int={0}{1}", FSqlNumeric(wEmpresa, ",", True), L) _
                               & String.Format("        @DataDe  Date={0}{1}", FSqlData(wDataDe, ","), L) _
                               & String.Format("        @DataAte Date={0}{1}", FSqlData(FecharPkr.Value.Date, ","), L) _
                               & String.Format("        @Status  varchar(max){0}{1}", L, L) _
                               & String.Format("Select  convert(int, LdpGrupoIdContabil/1000)*1000 from TB_LDP left join TB_HTR On HtrHistorico=LdpHistorico{0}", L) _
                               & String.Format("        where LdpEmpresa=@Empresa And LdpData between @DataDe And @DataAte And LdpGrupoIdContabil>0 And LdpNrFechamento Is null And HtrTipo='D'{0}", L) _
                               & "        group by convert(int, LdpGrupoIdContabil/1000)*1000"}(0)
                Else
                    wSelect = {String.Format("Select  convert(int, LdpGrupoIdContabil/1000)*1000 from TB_LDP left join TB_HTR On HtrHistorico=LdpHistorico{0}", L) _
                               & String.Format("        where LdpEmpresa={0} And LdpNrFechamento={1} And HtrTipo='D'{2}", wEmpresa, wNrFechamento, L) _
                               & "        group by convert(int, LdpGrupoIdContabil/1000)*1000"}(0)
                End If
                ' The ids are joined into a comma-separated IN list, so {1000, 3000} gives "1000,
                ' 3000".
                lWhereGrupo = FSqlSelectListInteger(wSelect, False)
                For i = 0 To lWhereGrupo.Count - 1
                    wWhereGrupo &= (If(wWhereGrupo = "", "", ", ")) & lWhereGrupo(i)
                Next
                ' Two forms come from the same list: one matched against group rows (G alias, head
                ' groups only, no subgroup) and one appended with a leading " and" to a posting
                ' filter. An empty list leaves both empty, so the templates get no group
                ' restriction.
                If wWhereGrupo <> "" Then wWhereGrupoZero = String.Format("convert(int, G.GrpGrupoId/1000)*1000 in ({0}) and G.GrpSubGrupo is null", wWhereGrupo)
                If wWhereGrupo <> "" Then wWhereGrupo = String.Format(" and convert(int, LdpGrupoIdContabil/1000)*1000 in ({0})", wWhereGrupo)
                'Where SubGrupo
                wWhereSubGrupoZero = ""
                wWhereSubGrupo = ""
                ' Same pattern at full account level: the distinct LdpGrupoIdContabil values
                ' become an IN list for subgroup rows (S alias) and for postings.
                If FechamentoPrevioChk.Checked Then
                    wSelect = {String.Format("Declare @Empresa int={0}{1}", FSqlNumeric(wEmpresa, ",", True), L) _
                               & String.Format("        @DataDe  Date={0}{1}", FSqlData(wDataDe, ","), L) _
                               & String.Format("        @DataAte Date={0}{1}", FSqlData(FecharPkr.Value.Date, ","), L) _
                               & String.Format("        @Status  varchar(max){0}{1}", L, L) _
                               & String.Format("Select  LdpGrupoIdContabil from TB_LDP left join TB_HTR On HtrHistorico=LdpHistorico{0}", L) _
                               & "        where LdpEmpresa=@Empresa And LdpData between @DataDe And @DataAte And LdpGrupoIdContabil>0 And LdpNrFechamento Is null And HtrTipo='D'" _
                               & "        group by LdpGrupoIdContabil"}(0)
                Else
                    wSelect = {String.Format("Select  LdpGrupoIdContabil from TB_LDP left join TB_HTR On HtrHistorico=LdpHistorico where LdpEmpresa={0} And{1}", wEmpresa, L) _
                               & String.Format("        LdpNrFechamento={0} And HtrTipo='D' group by LdpGrupoIdContabil", wNrFechamento)}(0)
                End If
                lWhereSubGrupo = FSqlSelectListInteger(wSelect, False)
                For i = 0 To lWhereSubGrupo.Count - 1
                    wWhereSubGrupo &= (If(wWhereSubGrupo = "", "", ", ")) & lWhereSubGrupo(i)
                Next
                If wWhereSubGrupo <> "" Then wWhereSubGrupoZero = String.Format("S.GrpGrupoId in ({0})", wWhereSubGrupo)
                If wWhereSubGrupo <> "" Then wWhereSubGrupo = String.Format(" and LdpGrupoIdContabil in ({0})", wWhereSubGrupo)
                ' In both templates {0} is the line break and {1} the company. The preview
                ' template then takes the date range and the two posting filters, while the closed
                ' template takes the closing number and all four filters.
                If FechamentoPrevioChk.Checked Then
                    aAnalitico(1) = String.Format(aAnaliticoPrevio(0),
                                                  vbNewLine,
                                                  FSqlNumeric(wEmpresa, ",", True),
                                                  FSqlData(wDataDe, ","),
                                                  FSqlData(FecharPkr.Value.Date, ","),
                                                  wWhereGrupo, wWhereSubGrupo)
                Else
                    aAnalitico(1) = String.Format(aAnaliticoSemClassif(0),
                                                  vbNewLine,
                                                  FSqlNumeric(wEmpresa, ",", True),
                                                  FSqlNumeric(wNrFechamento, ",", True),
                                                  wWhereGrupoZero, wWhereGrupo, wWhereSubGrupoZero, wWhereSubGrupo)
                End If
            Else
                ' Neither box is checked here, so the classified template gets only the company
                ' and closing number. The header below reports it as accounts 0001 through the
                ' closing.
                aAnalitico(1) = String.Format(aAnaliticoComClassif(0),
                                              vbNewLine,
                                              FSqlNumeric(wEmpresa, ",", True),
                                              FSqlNumeric(wNrFechamento, ",", True))
            End If
            '-----------------------------------------------------------------------------------------------
            If FDvwFill(Me, DvwAnalitico, aAnalitico) Then
                DvwContas.Visible = False
                DvwGrupos.Visible = False
                DvwFavorecido.Visible = False
                If FechamentoPrevioChk.Checked Then
                    aAdministracao(1) = "---"
                Else
                    ' The closing number is re-read from the first row's fech column, so the
                    ' header and administration text use what the query returned rather than the
                    ' combo selection.
                    wNrFechamento = FInteiro(DvwAnalitico.Item("fech", 0).Value)
                    If DetalharSomenteUltimoFechamentoChk.Checked Then
                        ' Month and year in the administration text come from the latest posting
                        ' date of that closing.
                        wDataUltimoLancamento = FData(FSqlExecuteScalar(String.Format("select top 1 LdpData from TB_LDP where LdpEmpresa={0} and LdpNrFechamento={1} order by LdpData desc", wEmpresa, wNrFechamento)), True)
                        ' Grid totals are read by position: row 0 is the previous total, the
                        ' second-to-last row is the account total and the last row is the
                        ' accumulated total. The grid therefore needs at least two rows.
                        If wTaxaAdministracao = 0 Then
                            aAdministracao(1) = aAdministracaoSemTaxa(0).Replace("[L]", L).
                                Replace("[Codigo]", FValorZ(wEmpresa, 3, 0)).
                                Replace("[NrFech]", wNrFechamento).
                                Replace("[Fech]", FValorZ(wNrFechamento, 4, 0)).
                                Replace("[Nome]", wTitulo.ToUpper).
                                Replace("[Mes]", FMonth(wDataUltimoLancamento).ToUpper).
                                Replace("[Ano]", FValorZ(wDataUltimoLancamento.Year, 4, 0)).
                                Replace("[TotalDaConta]", FdecimalMask(DvwAnalitico.Item("valor", DvwAnalitico.Rows.Count - 2).Value, True).PadLeft(16)).
                                Replace("[TotalAnterior]", FdecimalMask(DvwAnalitico.Item("valor", 0).Value, True).PadLeft(16)).
                                Replace("[TotalAcumulado]", FdecimalMask(DvwAnalitico.Item("valor", DvwAnalitico.Rows.Count - 1).Value, True).PadLeft(16))
                        Else
                            ' With a rate, the exclusion query's sum is subtracted from the
                            ' account total to give the base, and the fee is base times rate/100
                            ' rounded to 2 places. For example, 10000.00 minus 1500.00 gives a
                            ' base of 8500.00, and a rate of 5 gives 425.00. Math.Round uses
                            ' banker's rounding at exact midpoints.
                            aExclusaoAdm(1) = String.Format(aExclusaoAdm(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wNrFechamento, ",", True))
                            wTotalExclusaoAdm = FDecimal(FSqlExecuteScalar(aExclusaoAdm(1)))
                            wTotalDaConta = FDecimal(DvwAnalitico.Item("valor", DvwAnalitico.Rows.Count - 2).Value)
                            wTotalAnterior = FDecimal(DvwAnalitico.Item("valor", 0).Value)
                            wTotalAcumulado = FDecimal(DvwAnalitico.Item("valor", DvwAnalitico.Rows.Count - 1).Value)
                            wBaseCalculoAdm = wTotalDaConta - wTotalExclusaoAdm
                            wValorAdministracao = Math.Round(CDbl(wBaseCalculoAdm) * (CDbl(wTaxaAdministracao) / 100), 2)
                            aAdministracao(1) = aAdministracaoComTaxa(0).Replace("[L]", L).
                                Replace("[Codigo]", FValorZ(wEmpresa, 3, 0)).
                                Replace("[NrFech]", wNrFechamento).
                                Replace("[Fech]", FValorZ(wNrFechamento, 4, 0)).
                                Replace("[Nome]", wTitulo.ToUpper).
                                Replace("[Mes]", FMonth(wDataUltimoLancamento).ToUpper).
                                Replace("[Ano]", FValorZ(wDataUltimoLancamento.Year, 4, 0)).
                                Replace("[TotalDaConta]", FdecimalMask(wTotalDaConta, True).PadLeft(16)).
                                Replace("[TotalExclusaoAdm]", FdecimalMask(wTotalExclusaoAdm, True).PadLeft(16)).
                                Replace("[BaseCalculoAdm]", FdecimalMask(wBaseCalculoAdm, True).PadLeft(16)).
                                Replace("[TaxaAdministracao]", FdecimalMask(wTaxaAdministracao, True).PadLeft(5)).
                                Replace("[ValorAdministracao]", FdecimalMask(wValorAdministracao, True).PadLeft(16)).
                                Replace("[TotalAnterior]", FdecimalMask(wTotalAnterior, True).PadLeft(16)).
                                Replace("[TotalAcumulado]", FdecimalMask(wTotalAcumulado, True).PadLeft(16))
                        End If
                    Else
                        ' Without the detail box the administration text is the placeholder "---",
                        ' which the print button would display with AdmChk on.
                        aAdministracao(1) = "---"
                    End If
                End If
                ' The company's own report title, when set, replaces the default heading.
                wTituloRelatorio = If(wTituloRelatoriosEmpresa = "", "BALANCETE ANALÍTICO", wTituloRelatoriosEmpresa)
                If FechamentoPrevioChk.Checked Or DetalharSomenteUltimoFechamentoChk.Checked Then
                    If FechamentoPrevioChk.Checked Then
                        ' The part before the pipe joins company, closing number and "analitico",
                        ' and [L] marks line breaks. A preview labels itself with the next closing
                        ' (last closing + 1, so 41 leads to 42) and the picker date as its partial
                        ' limit.
                        aAnalitico(4) = String.Format("{0}_{1}_analitico|[L]{2}[L][L]{3}[L][L]", wEmpresa, wNrFechamento, wTitulo, wTituloRelatorio) _
                                      & String.Format("Conta: {0}", FValorZ(FUltimoFechamento(wEmpresa) + 1, 4, 0)) _
                                      & String.Format("{0}", If(FechamentoPrevioChk.Checked, String.Format(" (PARCIAL ATÉ {0})", FecharPkr.Value.Date.ToShortDateString), ""))
                    Else
                        ' For the detailed last closing, both ends of the range are the same
                        ' closing.
                        aAnalitico(4) = String.Format("{0}_{1}_analitico|[L]{2}[L][L]{3}[L][L]", wEmpresa, wNrFechamento, wTitulo, wTituloRelatorio) _
                                      & String.Format("Da Conta: {0} Até Conta: {1}", FValorZ(wNrFechamento, 4, 0), FValorZ(wNrFechamento, 4, 0))
                    End If
                Else
                    aAnalitico(4) = String.Format("{0}_{1}_analitico|[L]{2}[L][L]{3}[L][L]Da Conta: 0001 Até Conta: {4}",
                                                  wEmpresa, wNrFechamento, wTitulo, wTituloRelatorio, FValorZ(wNrFechamento, 4, 0))
                End If
                ' Recording the grid name is what lets the print button pick this grid.
                wDvwName = DvwAnalitico.Name
                FFrmWait(Me)
                ' Each seq becomes (row position + 1) * 1000 plus its old value, so row 0 with seq
                ' 7 gives 1007 and row 3 with seq 2 gives 4002. While old values stay between 0
                ' and 999 the new ones rise with position. The ascending seq sort in
                ' ImprimirBtn_Click therefore brings back this order after any user re-sort.
                For i = 0 To DvwAnalitico.Rows.Count - 1
                    DvwAnalitico.Item("seq", i).Value = (i + 1) * 1000 + DvwAnalitico.Item("seq", i).Value
                Next
                FFrmDefault(Me)
            End If
        Catch ex As System.Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub ExtratoBtn_Click(sender As Object, e As EventArgs) Handles ExtratoBtn.Click
        Try
            ' Unlike the analytic handler, this one reads the company from EmpresasCbx. Nothing
            ' happens for company 0, or for a closed statement when no closing exists.
            wEmpresa = Val(EmpresasCbx.SelectedItem)
            If Not HorarioEVersaoCorretos() Then Exit Sub
            If wEmpresa = 0 Or (Not FechamentoPrevioChk.Checked And NrFechamentoCbx.Items.Count = 0) Then Exit Sub
            wNrFechamento = Val(NrFechamentoCbx.SelectedItem)
            ' A preview needs the picker date on or after wDataDe, and its template gets the
            ' company and that date range. A closed statement's template gets the company and
            ' closing number.
            If FechamentoPrevioChk.Checked Then
                If FecharPkr.Value.Date >= wDataDe Then
                    aExtrato(1) = String.Format(aExtratoPrevio(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(FecharPkr.Value.Date, ","))
                Else
                    FMsg(String.Format("A data para FECHAR deve ser a partir de {0}", wDataDe.ToShortDateString), MessageBoxIcon.Warning) : Exit Sub
                End If
            Else
                aExtrato(1) = String.Format(aExtratoFechado(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wNrFechamento, ",", True))
            End If
            If FDvwFill(Me, DvwExtrato, aExtrato) Then
                ' Rows 1 and Count-2 supply the first and last dates, so the first and last rows
                ' are treated as non-transaction rows. Equal dates give only the final month/year;
                ' otherwise the text is "start A end". Different days in the same month still
                ' produce both parts.
                Dim DataInicial As Date = DvwExtrato.Item("data", 1).Value
                Dim DataFinal As Date = DvwExtrato.Item("data", DvwExtrato.Rows.Count - 2).Value
                Dim Periodo As String = (If(DataInicial = DataFinal, "", String.Format("{0}/{1} A ", FMonth(DataInicial), DataInicial.Year)) & String.Format("{0}/{1}", FMonth(DataFinal), DataFinal.Year)).ToUpper
                DvwContas.Visible = False
                DvwGrupos.Visible = False
                DvwFavorecido.Visible = False
                If FechamentoPrevioChk.Checked Then
                    ' A partial statement's cut-off is the picker date, while a closed one uses
                    ' its latest posting date.
                    wDataUltimoLancamento = FecharPkr.Value.Date
                Else
                    wDataUltimoLancamento = FData(FSqlExecuteScalar(String.Format("select top 1 LdpData from TB_LDP where LdpEmpresa={0} and LdpNrFechamento={1} order by LdpData desc", wEmpresa, wNrFechamento)), True)
                End If
                wTituloRelatorio = If(wTituloRelatoriosEmpresa = "", "DEMONSTRATIVO DE DESPESAS DE", wTituloRelatoriosEmpresa)
                ' In a preview, last closing + 1 is used both in the key before the pipe and in
                ' the Conta line.
                aExtrato(4) = String.Format("{0}_{1}_extrato|[L]{2}[L][L]{3} - ", wEmpresa, If(FechamentoPrevioChk.Checked, FUltimoFechamento(wEmpresa) + 1, wNrFechamento), wTitulo, wTituloRelatorio) _
                            & String.Format("{0}[L][L]", Periodo) _
                            & String.Format("Conta: {0}", FValorZ(If(FechamentoPrevioChk.Checked, FUltimoFechamento(wEmpresa) + 1, wNrFechamento), 4, 0)) _
                            & String.Format("{0}", If(FechamentoPrevioChk.Checked, String.Format(" (PARCIAL ATÉ {0})", wDataUltimoLancamento.ToShortDateString), ""))
                wDvwName = DvwExtrato.Name
                ' The running balance starts from row 0's saldo/dia. For each row in grid order,
                ' including row 0, it adds débito and subtracts crédito, so 100 with débito 30 and
                ' crédito 10 gives 120. The ord column records load position so printing can
                ' re-sort to it.
                wSaldo = FDecimal(DvwExtrato.Item("saldo/dia", 0).Value)
                FFrmWait(Me)
                For i = 0 To DvwExtrato.Rows.Count - 1
                    wSaldo += FDecimal(DvwExtrato.Item("débito", i).Value)
                    wSaldo -= FDecimal(DvwExtrato.Item("crédito", i).Value)
                    DvwExtrato.Item("saldo/dia", i).Value = wSaldo
                    DvwExtrato.Item("ord", i).Value = i + 1
                Next
                ' The last row's balance is replaced by the one before it, so it shows the final
                ' running balance instead of one that also includes that row's own débito and
                ' crédito. This step is skipped when there is a single row.
                If DvwExtrato.Rows.Count > 1 Then
                    DvwExtrato.Item("saldo/dia", DvwExtrato.Rows.Count - 1).Value = DvwExtrato.Item("saldo/dia", DvwExtrato.Rows.Count - 2).Value
                End If
                FFrmDefault(Me)
            End If
        Catch ex As System.Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub ImprimirBtn_Click(sender As Object, e As EventArgs) Handles ImprimirBtn.Click
        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub
            ' Each block prints only when its grid was the last one filled and is still visible.
            ' The Sintético printout passes a totals spec naming the group, description and value
            ' columns.
            If wDvwName = DvwSintetico.Name And DvwSintetico.Visible Then
                FDvwImpressao(Me, DvwSintetico, aSintetico, {"grupo║FALSE", "descrição|TOTAL DO GRUPO|TOTAL", "valor"}, 1024, 0, "R", Not UsarFontCourier)
            End If
            If wDvwName = DvwAnalitico.Name And DvwAnalitico.Visible Then
                ' Sorting by seq first restores the loaded row order set up by the renumbering in
                ' AnaliticoBtn_Click.
                DvwAnalitico.Sort(DvwAnalitico.Columns("seq"), ListSortDirection.Ascending)
                ' With AdmChk the administration text is shown instead of the balance. A preview
                ' has no administration text, so it warns and stops.
                If AdmChk.Checked Then
                    If FechamentoPrevioChk.Checked Then
                        FMsg("Administração não é calculada previamente.{0}Somente após o fechamento", MessageBoxIcon.Warning) : Exit Sub
                    End If
                    FExibirHtml(aAdministracao(1))
                Else
                    ' ImpressaoPersonalizada chooses the custom layout over the standard grid
                    ' printout.
                    If ImpressaoPersonalizada Then
                        ImprimirBalanceteAnaliticoPersonalizado()
                    Else
                        FDvwImpressao(Me, DvwAnalitico, aAnalitico, {}, 1024, 0, "R", False)
                    End If
                End If
            End If
            If wDvwName = DvwExtrato.Name And DvwExtrato.Visible Then
                ' Sorting by ord restores the load order that the running balance column was
                ' computed in.
                DvwExtrato.Sort(DvwExtrato.Columns("ord"), ListSortDirection.Ascending)
                FDvwImpressao(Me, DvwExtrato, aExtrato, {}, 1024, 0, "R", False)
            End If
            If wDvwName = DvwLancamentos.Name And DvwLancamentos.Visible Then
                ' The entries grid is printed only when its Tag marks the by-beneficiary listing;
                ' otherwise the button does nothing for it.
                If DvwLancamentos.Tag.ToString.Contains(TagRelacaoDeLancamentosPorFavorecido) Then
                    FDvwImpressao(Me, DvwLancamentos, aLancamentos, {"data|TOTAL", "valor"}, 1024, 0, "R", True)
                End If
            End If
        Catch ex As System.Exception
            FErro(ex, Me)
        End Try
    End Sub

End Class
