' Searches payment entries filtered by company, period, situation, account and an optional prefix,
' then fills grids and totals and lets the user open single entries. Pesquisar checks the inputs
' and builds a filter fragment. With a prefix it fills the payments grid directly. Without one it
' fills a summary grid, an optional financial grid, and may then call ExibirPagamentos. Pesquisar
' stores the search state in form fields (company, situation, date column, the
' PesquisarUnidades/PesquisarConveniadas flags and SQL snippets), and ExibirPagamentos reuses that
' state, so Pesquisar must run first. Selecting a payment row calls DadosDoLancamento, which shows
' that row's details and enables action buttons according to situation and permissions.
Partial Public Class FRMLDPP1
    Inherits Form

    Private Sub Pesquisar(Optional wMensagem As String = "")
        Try
            ' The company is required only when the paying company must be indicated. Index 0 of
            ' the combo is the no-selection entry.
            If EletronicoIndicarEmpresaPagadora And EmpresaCbx.SelectedIndex = 0 Then
                FMsg("Selecione a EMPRESA", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Situation index 3 cannot be searched without choosing an account in the combo, whose
            ' index 0 means none.
            If SituacaoCbx.SelectedIndex = 3 And ContaCbx.SelectedIndex = 0 Then
                FMsg("Selecione para qual conta será a remessa", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The remittance button stays off until DadosDoLancamento finds a selected row whose
            ' situation and permissions allow it.
            PagarGerarRemessaBtn.Enabled = False
            FTxtMskChkClear(TotalTxt, False)
            STxtLostFocus(PrefixoTxt)
            ' The search goes on only if the prefix box's Tag carries "|OK" after its lost-focus
            ' handling. Otherwise it stops without a message.
            If Not PrefixoTxt.Tag.ToString.Contains("|OK") Then Exit Sub

            ' Reversed dates are swapped so the period is always ascending. For example, from
            ' 10/05 to 01/05 becomes 01/05 to 10/05.
            If AtePkr.Value < DePkr.Value Then
                Dim wDataTroca As Date = DePkr.Value
                DePkr.Value = AtePkr.Value
                AtePkr.Value = wDataTroca
            End If
            ' Zero means no prefix. That value selects the summary branch below and later allows
            ' the automatic ExibirPagamentos call.
            wPrefixo = 0
            If PrefixoTxt.Text <> "" Then
                ' TryParse into UInteger rejects text and negatives. The text "0" parses but fails
                ' the second test, so both cases give the same message.
                If Not UInteger.TryParse(PrefixoTxt.Text, wPrefixo) Or wPrefixo <= 0 Then
                    FMsg("Prefixo incorreto", MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    ' cMTR stays in a form field because its Matricula feeds the prefix filter
                    ' built below.
                    cMTR = New MTR(wPrefixo.ToString)
                    If cMTR.StatusLeitura = 0 Then
                        FMsg("Prefixo inexistente", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
            ' The unit and conveniadas flags are kept in form fields because ExibirPagamentos
            ' formats the same select template with them.
            PesquisarUnidades = "S"
            ' Conveniadas are considered only in a search without a prefix. The flag comes from
            ' FOcrSelect and falls back to "N".
            PesquisarConveniadas = If(wPrefixo = 0, FStringDefault(FOcrSelect("FRMLDPP1-Pesquisar conveniadas"), "N"), "N")
            wCampoEmpresa = If(EletronicoIndicarEmpresaPagadora, "LdpEmpresa", "MtrEmpresa")
            EmpresaPesquisada = Val(EmpresaCbx.SelectedItem)
            SituacaoPesquisada = SituacaoCbx.SelectedIndex
            DePesquisada = DePkr.Value
            AtePesquisada = AtePkr.Value
            ' For Pago the filter and the grouping use the payment date column. For every other
            ' situation they use the entry date.
            wCampoResumo = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "LdpPagamento", "LdpData")
            wCampoOrderBy = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "[pago em]", "[data]")
            ' lCtaBcoCodigo is indexed by the account combo position. A code of 1000 or more adds
            ' a bank filter further down.
            Dim wCtaBcoCodigo As Integer = Val(lCtaBcoCodigo(ContaCbx.SelectedIndex))

            wValorVencidoSql = If({LDP.ELdpSituacao.Liberado, LDP.ELdpSituacao.GerarRemessa}.Contains(SituacaoCbx.SelectedIndex), "dbo.fDbtMtrValorVencidoEm(MtrMatricula, @DiaUtilAnterior)", "0.00")
            wSaldoMotoristaSql = If({LDP.ELdpSituacao.Liberado, LDP.ELdpSituacao.GerarRemessa}.Contains(SituacaoCbx.SelectedIndex), "dbo.fSaldoMotorista(MtrMatricula, convert(date, SysDateTime()))", "0.00")
            wValorVencidoSql = "0.00"
            wSaldoMotoristaSql = "0.00"

            wInibirConsultaConveniadasSqlI = If(PesquisarConveniadas = "S", "", "/*")
            wInibirConsultaConveniadasSqlF = If(PesquisarConveniadas = "S", "", "*/")

            If wPrefixo > 0 Then
                DvwResumo.Visible = False
                DvwFinanceiro.Visible = False
                ExibirFavorecido(0, 0, PrefixoTxt.Text)
                ' The prefix filter pins the entry to the driver's matricula and the searched
                ' company. It then adds the period, situation, pending e-mail, bank and Pix
                ' conditions.
                wWhere = String.Format(" and LdpMatricula={0} and {1}={2}",
                                       cMTR.Matricula,
                                       wCampoEmpresa,
                                       EmpresaPesquisada) &
                             FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False) &
                             If(SituacaoCbx.SelectedIndex > 0, String.Format(" and LdpSituacao={0}", SituacaoCbx.SelectedIndex), "") &
                             If(EmailChk.Enabled And EmailChk.Checked, " and LdpEmailEnvio=0", "") &
                             If(wCtaBcoCodigo >= 1000, String.Format(" and MtrBanco={0}", wCtaBcoCodigo), "") &
                             If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerarRemessa,
                                If(SomentePixChk.Checked,
                                    String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix=1)       or (CldContrato>0 and CldUsarPix=1))", L),
                                    String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix is null) or (CldContrato>0 and CldUsarPix is null))", L)),
                             "")
                ' Rows are ordered by balance first, then by the newest date in the chosen date
                ' column.
                wOrderBy = String.Format("[saldo], {0} desc", wCampoOrderBy)

                ' aLdpSelect(0) holds the template and (1) receives the finished SQL. wWhere fills
                ' two placeholders, so the same filter applies to both places in the template that
                ' use it.
                aLdpSelect(1) = String.Format(aLdpSelect(0),
                                              vbCrLf, ’{0}
                                              FSqlStr(PesquisarUnidades, True, ","),            ’{1}
                                              FSqlStr(PesquisarConveniadas, True, ","),         ’{2}
                                              FSqlData(wDiaUtilAnterior, ","),                  ’{3}
                                              wWhere, ’{4}
                                              wWhere, ’{5}
                                              wOrderBy, ’{6}
                                              wValorVencidoSql, ’{7}
                                              wSaldoMotoristaSql,wInibirConsultaConveniadasSqlI,wInibirConsultaConveniadasSqlF) ’{8}
                ' Element 4 carries a tag that FDvwFill receives together with the SQL.
                aLdpSelect(4) = cTagPesquisandoPagamentos
                If Not FDvwFill(Me, DvwPagamentos, aLdpSelect) Then Exit Sub

                ' The prefix total is summed from the grid's own "valor" column. For example, rows
                ' of 100, 50.50 and 20 give "3 lançamento(s)" and 170.50, formatted by
                ' FdecimalMask.
                wVrDepositos = 0
                For iRowIndex As Integer = 0 To DvwPagamentos.RowCount - 1
                    wVrDepositos += Fdecimal(DvwPagamentos.Item("valor", iRowIndex).Value)
                Next
                TotalTxt.Text = String.Format("{0} lançamento(s) / {1}",
                                                          DvwPagamentos.RowCount,
                                                          FdecimalMask(wVrDepositos, True, True, 0))
                TotalTxt.Visible = True
            Else
                DvwPagamentos.Visible = False
                FavorecidoGbx.Visible = False
                ' The account filter is dropped when no account is chosen or when the situation is
                ' Pendente or Liberado.
                wWhere = If(ContaCbx.SelectedIndex = 0 Or {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.Liberado}.Contains(SituacaoCbx.SelectedIndex), "", String.Format(" and LdpCtaConta={0}", ContaCbx.SelectedItem)) &
                         If(EmpresaCbx.SelectedIndex > 0, String.Format(" and {0}={1}", wCampoEmpresa, EmpresaPesquisada), "") &
                         If(SomenteBancoChk.Checked, String.Format(" and MtrBanco={0}", lCtaBcoCodigo.Item(ContaCbx.SelectedIndex)), "") &
                         FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False) &
                         If(SituacaoCbx.SelectedIndex > 0, String.Format(" and LdpSituacao={0}", SituacaoCbx.SelectedIndex), "") &
                         If(wCtaBcoCodigo >= 1000, String.Format(" and (MtrBanco={0} or LdpBanco={1})", wCtaBcoCodigo, wCtaBcoCodigo), "") &
                         If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerarRemessa,
                                If(SomentePixChk.Checked,
                                    String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix=1)       or (CldContrato>0 and CldUsarPix=1))", L),
                                    String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix is null) or (CldContrato>0 and CldUsarPix is null))", L)),
                             "")
                ' The summary template receives the date column and the filter. Its caption names
                ' the situation in plural and the period.
                aLdpResumo(1) = String.Format(aLdpResumo(0), vbCrLf, wCampoResumo, wWhere)
                aLdpResumo(4) = String.Format("Resumo de valores {0}", FStrPeriodo(LDP.aLdpSituacaoPlural(SituacaoCbx.SelectedIndex), DePkr, AtePkr))
                If Not FDvwFill(Me, DvwResumo, aLdpResumo) Then Exit Sub

                aLdpFinanceiro(1) = String.Format(aLdpFinanceiro(0), vbCrLf, wWhere)
                aLdpFinanceiro(4) = String.Format("Resumo de valores {0}", FStrPeriodo(LDP.aLdpSituacaoPlural(SituacaoCbx.SelectedIndex), DePkr, AtePkr))
                ' The financial grid is filled only when the per-contract summary is checked, the
                ' situation is not GerarRemessa and ExibirTodos is off.
                If ExibirResumoPorContratoChk.Checked And SituacaoCbx.SelectedIndex <> LDP.ELdpSituacao.GerarRemessa And Not ExibirTodosChk.Checked Then
                    If ExibirTodosChk.Checked Then
                        DvwFinanceiro.Location = wDvwFinanceiroLocation
                        DvwFinanceiro.Size = wDvwFinanceiroSize
                        DvwFinanceiro.Anchor = wDvwFinanceiroAnchor
                    Else
                        ' The financial grid takes over the position, size and anchoring of the
                        ' payments grid, which this branch has hidden.
                        DvwFinanceiro.Location = DvwPagamentos.Location
                        DvwFinanceiro.Size = DvwPagamentos.Size
                        DvwFinanceiro.Anchor = DvwPagamentos.Anchor
                    End If
                    If FDvwFill(Me, DvwFinanceiro, aLdpFinanceiro) Then
                        ' The "ord" column numbers the filled rows from 1.
                        For iRowIndex = 0 To DvwFinanceiro.Rows.Count - 1
                            DvwFinanceiro.Item("ord", iRowIndex).Value = iRowIndex + 1
                        Next
                    End If
                End If

                ' Totals come from the summary rows. For example, rows (quant 3, valor 100) and
                ' (quant 2, valor 40) give 5 lançamento(s) and 140.
                wQtDepositos = 0
                wVrDepositos = 0
                For iRowIndex As Integer = 0 To DvwResumo.RowCount - 1
                    wQtDepositos += FInteiro(DvwResumo.Item("quant", iRowIndex).Value)
                    wVrDepositos += Fdecimal(DvwResumo.Item("valor", iRowIndex).Value)
                Next
                TotalTxt.Text = String.Format("{0} lançamento(s) / {1}",
                                                          wQtDepositos,
                                                          FdecimalMask(wVrDepositos, True, True, 0))
                TotalTxt.Visible = True
            End If
            ' Search and situation are locked once a search has finished, so later handlers work
            ' with the stored SituacaoPesquisada.
            PesquisarBtn.Enabled = False
            SituacaoCbx.Enabled = False

            ' In summary mode, the full period's payments open automatically when ExibirTodos is
            ' checked or the situation is index 3. New Date equals Nothing, so no single-date
            ' filter is applied.
            If wPrefixo = 0 And DvwResumo.RowCount > 0 Then
                If ExibirTodosChk.Checked Or SituacaoCbx.SelectedIndex = 3 Then ExibirPagamentos(New Date, 0)
            End If
            FTxtFocus(PrefixoTxt)
            ' The company is locked when it drives the filter column.
            If EletronicoIndicarEmpresaPagadora Then EmpresaCbx.Enabled = False

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a summary row lists the payments for that row's date.
    ''' </summary>
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        If e.RowIndex >= 0 Then
            ExibirPagamentos(FData(DvwResumo.Item("data", e.RowIndex).Value, False), 0)
        End If
    End Sub
    ''' <summary>
    ''' Fills the payments grid from the stored search state. For situation index 3 it adds debts,
    ''' balances and a sort key to each row.
    ''' </summary>
    Private Sub ExibirPagamentos(wData As Date, Optional wQuant As Integer = 0)
        Dim wOk As Boolean = False
        Dim iTotalRegistros As Integer
        Dim iPrefixo As Integer
        Dim iMatricula As Integer
        Dim iContrato As Integer
        Dim iMatriculaAnterior As Integer = 0
        Dim wDataLDP As Date
        Dim wValorVencido As Decimal = 0
        Dim wSaldo As Decimal = 0
        Dim wOrdenacao As String
        Dim iTotalConsultado As Integer
        Try
            wCampoEmpresa = If(EletronicoIndicarEmpresaPagadora, "LdpEmpresa", "MtrEmpresa")
            ' The filter mixes stored values (EmpresaPesquisada, SituacaoPesquisada) with the
            ' current state of SomenteBancoChk, ContaCbx, SituacaoCbx and EmailChk. The period
            ' filter is added only under ExibirTodos; otherwise the single date narrows the rows.
            wWhere = If(EmpresaPesquisada > 0, String.Format(" and {0}={1}", wCampoEmpresa, EmpresaPesquisada), "") &
                     If(wData = Nothing, "", String.Format(" and {0}={1}", wCampoResumo, FSqlDtHr(wData, False, ""))) &
                     If(SomenteBancoChk.Checked, String.Format(" and MtrBanco={0}", lCtaBcoCodigo(ContaCbx.SelectedIndex)), "") &
                     If(ExibirTodosChk.Checked, FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False), "") &
                     If(ContaCbx.SelectedIndex = 0 Or {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.Liberado}.Contains(SituacaoCbx.SelectedIndex), "", String.Format(" and LdpCtaConta={0}", ContaCbx.SelectedItem)) &
                     If(SituacaoPesquisada > 0, String.Format(" and LdpSituacao={0}", SituacaoPesquisada), "") &
                     If(EmailChk.Enabled And EmailChk.Checked, " and LdpEmailEnvio=0", "") &
                     If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerarRemessa,
                             If(SomentePixChk.Checked,
                                 String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix=1)       or (CldContrato>0 and CldUsarPix=1))", L),
                                 String.Format(" and{0}              ((MtrMatricula>0 and MtrUsarPix is null) or (CldContrato>0 and CldUsarPix is null))", L)),
                          "")
            ' "[lançamento] desc" breaks ties between rows with the same balance and date.
            wOrderBy = String.Format("[saldo], {0} desc, [lançamento] desc", wCampoOrderBy)
            aLdpSelect(1) = String.Format(aLdpSelect(0),
                                            vbCrLf, ’{0}
                                            FSqlStr(PesquisarUnidades, True, ","),            ’{1}
                                            FSqlStr(PesquisarConveniadas, True, ","),         ’{2}
                                            FSqlData(wDiaUtilAnterior, ","),                  ’{3}
                                            wWhere, ’{4}
                                            wWhere, ’{5}
                                            wOrderBy, ’{6}
                                            wValorVencidoSql, ’{7}
                                            wSaldoMotoristaSql,wInibirConsultaConveniadasSqlI,wInibirConsultaConveniadasSqlF) ’{8}
            aLdpSelect(4) = cTagExibindoPagamentos

            Try
                ' A failure whose message contains the timeout text is retried once. Any other
                ' failure is reported and ends the method.
                wOk = FDvwFill(Me, DvwPagamentos, aLdpSelect)
            Catch ex As Exception
                If Err.Description.Contains("Tempo Limite de Execução Expirado") Then
                    FMsg(String.Format("Não foi possível consultar todos os pagamentos{0}Serão consultados os {1} primeiros pagamentos", L, wQtPagamentosConsulta), MessageBoxIcon.Exclamation)
                    aLdpSelect(1) = aLdpSelect(1).Replace("/*TOP*/", String.Format("top {0}", wQtPagamentosConsulta))
                    Try
                        wOk = FDvwFill(Me, DvwPagamentos, aLdpSelect)
                    Catch exSelectTop As Exception
                        FErro(exSelectTop, Me, "")
                        Exit Sub
                    End Try
                Else
                    FErro(ex, Me, "")
                    Exit Sub
                End If
            End Try
            ' Debt and balance columns are computed here only for situation index 3 after a
            ' successful fill.
            If wOk And SituacaoCbx.SelectedIndex = 3 Then
                Cursor = Cursors.WaitCursor
                iTotalRegistros = DvwPagamentos.Rows.Count
                For iTotalConsultado = 0 To iTotalRegistros - 1
                    iPrefixo = FInteiro(DvwPagamentos.Item("prefixo", iTotalConsultado).Value)
                    iMatricula = FInteiro(DvwPagamentos.Item("matrícula", iTotalConsultado).Value)
                    iContrato = FInteiro(DvwPagamentos.Item("contrato", iTotalConsultado).Value)
                    wDataLDP = FData(DvwPagamentos.Item("data", iTotalConsultado).Value, True)
                    ' The status line shows progress such as "Verif débitos 4/120 matr 1234 pref
                    ' 007". It shows the contract when there is no matricula, and the prefix is
                    ' padded to 3 digits.
                    FTxtTextoCor(StatusTxt, String.Format("Verif débitos {0}/{1} matr {2} pref {3}", iTotalConsultado + 1, iTotalRegistros, If(iMatricula = 0, iContrato, iMatricula), iPrefixo.ToString.PadLeft(3, "0"c)), Color.Yellow, True)
                    If iMatricula > 0 Then
                        ' The two scalar functions run only when the matricula differs from the
                        ' last queried one. Consecutive rows of the same driver reuse the values
                        ' of the previous row.
                        If iMatricula <> iMatriculaAnterior Then
                            wSelect = String.Format("select dbo.fDbtMtrValorVencidoEm({0}, {1})", iMatricula, FSqlData(wDiaUtilAnterior, ""))
                            wValorVencido = Fdecimal(FSqlExecuteScalar(wSelect))
                            wSelect = String.Format("select dbo.fSaldoMotorista({0}, convert(date, SysDateTime()))", iMatricula)
                            wSaldo = Fdecimal(FSqlExecuteScalar(wSelect))
                            iMatriculaAnterior = iMatricula

                        End If
                    Else
                        ' Rows without a matricula get zero debt and zero balance.
                        wValorVencido = 0
                        wSaldo = 0
                    End If
                    DvwPagamentos.Item("débitos", iTotalConsultado).Value = wValorVencido
                    DvwPagamentos.Item("saldo", iTotalConsultado).Value = wSaldo
                    ' The sort key groups rows by negative, positive, then zero balance. It
                    ' continues with the absolute balance left-padded to 15 characters, matricula
                    ' rows before contract rows, a 4-digit prefix and the FDataAMD date. For
                    ' example, a balance of -50 for prefix 7 gives a key starting "1" then "50"
                    ' padded to width 15, "1" and "0007".
                    wOrdenacao = String.Format("{0} {1} {2} {3} {4}",
                                            If(wSaldo < 0, "1", If(wSaldo > 0, "2", "3")),
                                            Math.Abs(wSaldo).ToString.PadLeft(15),
                                            If(iMatricula = 0, "2", "1"),
                                            iPrefixo.ToString.PadLeft(4, "0"c),
                                            FDataAMD(wDataLDP))
                    DvwPagamentos.Item("ordenação", iTotalConsultado).Value = wOrdenacao
                Next
                ' The text sort on "ordenação" replaces the SQL order with the key built above.
                DvwPagamentos.Sort(DvwPagamentos.Columns("ordenação"), System.ComponentModel.ListSortDirection.Ascending)
                FTxtTextoCor(StatusTxt, "Processamento concluído", Color.LightGreen, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' The cursor is reset both after success and after an error caught by the outer Try.
        Cursor = Cursors.Default
    End Sub

    Private Sub DvwPagamentos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwPagamentos.CurrentCellChanged
        ' Row changes during remittance generation, when the grid is tagged with
        ' cTagGerandoRemessa, do not refresh the detail panel.
        If DvwPagamentos.Tag = cTagGerandoRemessa Then Exit Sub

        Dim Celula = DvwPagamentos.CurrentCell
        ' CurrentCell is Nothing when the grid is empty or has no selection.
        If Celula Is Nothing Then Exit Sub
        If Celula.RowIndex >= 0 Then DadosDoLancamento(Celula.RowIndex)
    End Sub

    Private Sub DvwPagamentos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPagamentos.CellDoubleClick
        Try
            FMsg("ALTERAÇÃO NÃO CONCLUÍDA (linha 639)", MessageBoxIcon.Exclamation)
            ' Only the "data" and "emp" headers react. The entry is reloaded by its "lanç" id, and
            ' situations beyond GerarRemessa are refused with their description.
            If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
                Dim wColunaNome As String = DvwPagamentos.Columns(e.ColumnIndex).HeaderText.ToLower
                If {"data", "emp"}.Contains(wColunaNome) Then
                    Dim iLdp As Integer = FInteiro(DvwPagamentos.Item("lanç", e.RowIndex).Value)
                    Dim wLdp As New LDP(iLdp)
                    If wLdp.StatusLeitura = 0 Then
                        FMsg("Lançamento não encontrato (pode ter sido excluído)", MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        If wLdp.Situacao > LDP.ELdpSituacao.GerarRemessa Then
                            FMsg(String.Format("Situação não permite alteração: {0}-{1}", wLdp.Situacao.ToString, LDP.aLdpSituacao(wLdp.Situacao)), MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected row into the detail fields and sets the action buttons. The column names
    ''' must match the aliases of the payments select.
    ''' </summary>
    Private Sub DadosDoLancamento(RowIndex As Integer)
        Try
            Dim wCtaBcoCodigo As Integer = FInteiro(DvwPagamentos.Item("banco", RowIndex).Value)
            ContaPgtTxt.Text = FInteiro(DvwPagamentos.Item("cta.pagto", RowIndex).Value)
            VrPagoTxt.Text = Fdecimal(DvwPagamentos.Item("valor", RowIndex).Value)
            DtPagamentoTxt.Text = FData(DvwPagamentos.Item("pago em", RowIndex).Value, False)
            Dim wMatricula As Integer = FInteiro(DvwPagamentos.Item("matrícula", RowIndex).Value)
            Dim wContrato As Integer = FInteiro(DvwPagamentos.Item("contrato", RowIndex).Value)
            ExibirFavorecido(wMatricula, wContrato, "")
            Dim wSituacao As Integer = FInteiro(DvwPagamentos.Item("situação", RowIndex).Value)
            Dim wObservacao As String = FTexto(DvwPagamentos.Item("obs", RowIndex).Value, 0)
            ' The payment date box is filled only for Liberado rows.
            If wSituacao = LDP.ELdpSituacao.Liberado Then PagamentoTxt.Text = FData(DvwPagamentos.Item("data", RowIndex).Value, True)
            ' Rejected and confirmed buttons appear only for the two EBancoNumero codes listed
            ' here.
            RejeitadoBtn.Visible = {EBancoNumero.VivoZuum, EBancoNumero.PayPaxx}.Contains(wCtaBcoCodigo)
            ConfirmadoBtn.Visible = {EBancoNumero.VivoZuum, EBancoNumero.PayPaxx}.Contains(wCtaBcoCodigo)
            EnviarEmailBtn.Visible = EnvioDeEmail
            ' Both buttons are switched off first, so situations without a branch below leave them
            ' disabled.
            PagarGerarRemessaBtn.Enabled = False
            LiberarBtn.Enabled = False
            If wSituacao = LDP.ELdpSituacao.Liberado Then
                ' And binds tighter than Or, so Master alone enables the button. Otherwise it
                ' needs PodeCreditarEmConta, a non-test environment and an empty observation.
                PagarGerarRemessaBtn.Enabled = Master Or PodeCreditarEmConta And Not MDIPrincipal.AmbienteTeste And wObservacao = ""
            ElseIf wSituacao = LDP.ELdpSituacao.GerarRemessa Then
                PagarGerarRemessaBtn.Enabled = Master Or PodeCreditarEmConta And Not MDIPrincipal.AmbienteTeste And wObservacao = ""
                LiberarBtn.Enabled = PodeLiberarIndicacaoDePagamentoMotorista
            ElseIf {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago}.Contains(wSituacao) Then
                LiberarBtn.Enabled = PodeLiberarIndicacaoDePagamentoMotorista
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
