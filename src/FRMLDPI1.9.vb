' Searches payment entries (TB_LDP) either by a pasted 47- or 48-digit code or by situation,
' period, account and an optional cadastro, CPF/CNPJ or name filter, and lets the user act on the
' results. Pesquisar validates the filters, stores the searched situation and dates, builds a
' WHERE clause and fills either DvwPagamentos with individual entries (when a cadastro filter is
' given) or DvwResumo with totals (otherwise). ExibirPagamentos lists the entries behind a summary
' row or the whole period, and selecting a grid row calls DadosDoLancamento, which shows the
' favoured party through ExibirFavorecido and enables buttons by situation. The module-level
' wWhere, wCampoResumo, aLdpSelect and wLancamentoExibido are shared by these methods, so
' Pesquisar must run before ExibirPagamentos.
Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Sub Pesquisar(Optional wMensagem As String = "")

        Dim wTpPsquisa As Integer = 0
        Dim wCadastro As UInteger = 0
        Dim wCpfCnpj As ULong = 0
        Dim wTexto As String = ""

        Try
            ' A 47- or 48-character entry is treated as a code lookup and always ends the search
            ' at the Exit Sub below, whether or not any entry is found.
            If {47, 48}.contains(FormaPagamentoTxt.Text.Length) Then
                If FormaPagamentoTxt.Text.Length = 48 And FormaPagamentoTxt.Text.Contains(":") Then FormaPagamentoTxt.Text = FormaPagamentoTxt.Text.Replace(":", "0")
                ' The lookup runs only when FSoAlgarismos leaves the text unchanged. Every
                ' matching entry with LdpTipoPix 4 or 5 is shown in its own message, with an "i/n"
                ' prefix only when more than one matches.
                If FSoAlgarismos(FormaPagamentoTxt.Text) = FormaPagamentoTxt.Text Then
                    Dim wLctoCodBarras As List(Of Integer) = FSqlSelectListInteger($"select LdpLancamento from TB_LDP where LdpTipoPix in (4,5) and LdpChavePix='{FormaPagamentoTxt.Text}'", False)
                    If wLctoCodBarras.Count = 0 Then
                        FMsg("Nenhum pagamento encontrado com este código de barras", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    Dim wLdpCdb As New LDP
                    For i = 0 To wLctoCodBarras.Count - 1
                        wLdpCdb = New LDP(wLctoCodBarras(i))
                        FMsg((If(wLctoCodBarras.Count = 1, "", $"Lançamento {i + 1}/{wLctoCodBarras.Count}{L}{L}")) &
                             $"Conta: {wLdpCdb.CtaConta}{L}" &
                             $"Data: {wLdpCdb.Data.ToShortDateString}{L}" &
                             $"Valor: {FdecimalMask(wLdpCdb.Valor, True, False, 0)}{L}" &
                             $"Sit: {wLdpCdb.Situacao}", MessageBoxIcon.Exclamation)
                    Next
                End If
                Exit Sub
            End If

            ' Index 0 means no situation is chosen, so every search reaching the filters below has
            ' SituacaoCbx.SelectedIndex > 0.
            If SituacaoCbx.SelectedIndex = 0 Then
                FMsg("É necessário selecionar SITUAÇÃO para realizar a pesquisa", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Generating a remittance needs a specific account, because the later filter and CFJ
            ' lookup depend on it.
            If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa And FInteiro(ContaCbx.SelectedItem) = 0 Then
                FMsg("Selecione para qual conta será a remessa", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'periodo maior que 31 dias para. Pendentes e pagos dá erro negado pela prefeitura
            If {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.Pago}.contains(SituacaoCbx.SelectedIndex) And ExibirTodosChk.Checked Then
                ' Unchecking ExibirTodosChk also happens when either date picker is hidden, not
                ' only when the range exceeds 31 days.
                If Not (DePkr.Visible And AtePkr.Visible) Or (AtePkr.Value.Date - DePkr.Value.Date).Days > 31 Then ExibirTodosChk.Checked = False
            End If

            wPeriodo = ""
            PagamentosTransferenciasGbx.Visible = False
            PagarGerarRemessaBtn.Enabled = False
            FTxtMskChkClear(TotalTxt, False)
            STxtLostFocus(CadastroTxt)
            ' The search stops unless CadastroTxt.Tag contains "|OK" after STxtLostFocus has run
            ' on it.
            If Not CadastroTxt.Tag.ToString.Contains("|OK") Then Exit Sub


            ' Search type: 0 none, 1 cadastro code, 2 CPF/CNPJ, 3 name. For example "1234" gives
            ' 1; "1234567" parses as UInteger with 7 digits and gives 2; "12345678901" overflows
            ' UInteger, parses as ULong and gives 2; "0" fails both "> 0" tests and becomes a name
            ' search for "%0%".
            If CadastroTxt.Text = "" Then
                wTpPsquisa = 0

            ElseIf UInteger.TryParse(CadastroTxt.Text, wCadastro) And wCadastro > 0 Then
                If wCadastro.ToString.Length <= 6 Then
                    wTpPsquisa = 1
                Else
                    wTpPsquisa = 2
                    wCpfCnpj = wCadastro
                End If

            ElseIf ULong.TryParse(CadastroTxt.Text, wCpfCnpj) And wCpfCnpj > 0 Then
                wTpPsquisa = 2

            Else
                wTpPsquisa = 3
                ' Spaces become wildcards, so "ana souza" searches PfjNome like "%ana%souza%".
                wTexto = $"%{FTrim(CadastroTxt.Text, 0).replace(" ", "%")}%"
            End If

            If wTpPsquisa = 2 And Not (FCpfValido(wCpfCnpj, False) Or FCnpjValido(wCpfCnpj, False)) Then
                FMsg("CPF/CNPJ incorreto", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If DePkr.Visible And AtePkr.Visible Then
                If AtePkr.Value < DePkr.Value Then FMsg("Período: data final anterior à atual", MessageBoxIcon.Exclamation) : Exit Sub
            End If

            If wTpPsquisa > 0 Then ExibirTodosChk.Checked = False

            ' The handler is detached so clearing LancamentosTxt does not fire
            ' LancamentosTxt_TextChanged.
            RemoveHandler LancamentosTxt.TextChanged, AddressOf LancamentosTxt_TextChanged
            LancamentosTxt.Text = ""
            AddHandler LancamentosTxt.TextChanged, AddressOf LancamentosTxt_TextChanged
            FDvwClear(DvwLancamentos)
            ' These saved values, not the live controls, are what ExibirPagamentos uses for the
            ' situation filter.
            SituacaoPesquisada = SituacaoCbx.SelectedIndex
            SomentePixPesquisado = SomentePix
            DePesquisada = DePkr.Value
            AtePesquisada = AtePkr.Value

            ' Paid entries are grouped and ordered by payment date (LdpPagamento). All other
            ' situations use LdpData.
            wCampoResumo = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "LdpPagamento", "LdpData")
            wCampoOrderBy = (If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "[pago em]", "[data]")) & ", [cadastro], [lançamento]"

            ' wBanco is refreshed only when an account is selected and is later used for the
            ' LdpBanco filter in summary mode.
            If ContaCbx.SelectedIndex > 0 Then
                cCFJ.ContaId = Val(ContaCbx.SelectedItem)
                cCFJ = New CFJ(cCFJ.ContaId, False)
                wBanco = cCFJ.Banco
            End If

            If wTpPsquisa > 0 Then
                DvwResumo.Visible = False
                ' For Pago, entries with a null or zero LdpTipoPix are kept. Other situations
                ' require LdpTipoPix > 0.
                wWhere = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "isnull(LdpTipoPix,0)>=0", "LdpTipoPix>0")

                If wTpPsquisa = 1 Then ExibirFavorecido(wCadastro)
                If wTpPsquisa = 1 Then wWhere &= $" and LdpCadastro={wCadastro}"
                If wTpPsquisa = 2 Then wWhere &= $" and PfjCpfCnpj={wCpfCnpj}"
                If wTpPsquisa = 3 Then wWhere &= $" and PfjNome like {FSqlStr(wTexto, True, "")}"
                wWhere &= FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False) & If(SituacaoCbx.SelectedIndex > 0, $" and LdpSituacao={SituacaoCbx.SelectedIndex}", "") &
                    If(EmailChk.Enabled And EmailChk.Checked, $" and LdpEmailEnvio=0", "")

                wOrderBy = wCampoOrderBy
                ' aLdpSelect(0) is a template filled with L, the WHERE clause and the ORDER BY.
                ' Slot 1 takes the final query and slot 4 the grid tag, and FDvwFill reads both.
                aLdpSelect(1) = String.Format(aLdpSelect(0), L, wWhere, wOrderBy)
                aLdpSelect(4) = cTagPesquisandoPagamentos
                ' Resetting to -1 makes DadosDoLancamento refresh for the first row even if its
                ' lancamento equals the one shown before.
                wLancamentoExibido = -1
                If Not FDvwFill(Me, DvwPagamentos, aLdpSelect) Then Exit Sub

                ' In remittance mode each row gets a 1-based sequence number in grid order.
                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa Then
                    For i = 0 To DvwPagamentos.Rows.Count - 1
                        DvwPagamentos("seq", i).Value = i + 1
                    Next
                End If

                ExcluirLancamentosBtn.Enabled = PodeExcluirLancamentos
                wVrDepositos = 0
                For i = 0 To DvwPagamentos.RowCount - 1
                    ' The total is summed from the grid rows, so it matches exactly what was
                    ' loaded.
                    wVrDepositos += Fdecimal(DvwPagamentos("valor", i).Value)
                Next
                TotalTxt.Text = $"{DvwPagamentos.RowCount} lançamento(s) / {FdecimalMask(wVrDepositos, True, True, 0)}"
                TotalTxt.Visible = True

            Else
                DvwPagamentos.Visible = False
                FavorecidoGbx.Visible = False
                wPeriodo = FPkrPeriodo(wCampoResumo, DePkr, AtePkr, False, False)
                wWhere = ""
                ' Each condition is joined with " and " only when wWhere already has content, so
                ' the clause never starts with "and".
                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa Then wWhere = $"{If(wWhere = "", "", " and ")}LdpTipoPix>0"
                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.RejeitadoLiberar Then wWhere &= $"{If(wWhere = "", "", " and ")}{wWhereRejeitadosLiberar}"
                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.RejeitadoExcluir Then wWhere &= $"{If(wWhere = "", "", " and ")}{wWhereRejeitadosExcluir}"
                ' The account is matched against the master account when CfjContaMestre is set,
                ' otherwise against LdpCtaConta.
                If ContaCbx.SelectedIndex > 0 Then wWhere &= $"{If(wWhere = "", "", " and ")}isnull(CfjContaMestre, LdpCtaConta)={ContaCbx.SelectedItem}"
                If wPeriodo <> "" Then wWhere &= $"{If(wWhere = "", "", " and ")}{wPeriodo}"
                If SituacaoCbx.SelectedIndex > 0 Then wWhere &= $"{If(wWhere = "", "", " and ")}LdpSituacao={SituacaoCbx.SelectedIndex}"
                ' The bank filter applies only for wBanco values of 1000 or more.
                If wBanco >= 1000 Then wWhere &= $"{If(wWhere = "", "", " and ")}LdpBanco={wBanco}"

                aLdpResumo(1) = String.Format(aLdpResumo(0), L, wCampoResumo, wWhere)
                aLdpResumo(4) = $"Resumo de valores {FStrPeriodo(LDP.aLdpSituacaoPlural(SituacaoCbx.SelectedIndex), DePkr, AtePkr)}"
                If Not FDvwFill(Me, DvwResumo, aLdpResumo) Then Exit Sub

                wQtDepositos = 0
                wVrDepositos = 0
                For i = 0 To DvwResumo.RowCount - 1
                    ' The summary total adds the per-row quant and valor columns rather than
                    ' counting grid rows.
                    wQtDepositos += FInteiro(DvwResumo("quant", i).Value)
                    wVrDepositos += Fdecimal(DvwResumo("valor", i).Value)
                Next
                TotalTxt.Text = $"{wQtDepositos} lançamento(s) / {FdecimalMask(wVrDepositos, True, True, 0)}"
                TotalTxt.Visible = True
            End If

            ' Disabling these after a successful search blocks re-running or changing the
            ' situation until other code enables them again.
            PesquisarBtn.Enabled = False
            SituacaoCbx.Enabled = False

            ' Follow-up actions run only for a summary search that returned rows.
            If wTpPsquisa = 0 And DvwResumo.RowCount > 0 Then
                ' Passing Nothing gives a default Date, so ExibirPagamentos lists the whole picker
                ' period instead of a single day.
                If ExibirTodosChk.Checked Or SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa Then ExibirPagamentos(Nothing)

                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.RejeitadoLiberar Then
                    PesquisarRejeitados()
                    ' The prompt uses wQtRejeitadosLiberar as it stands after PesquisarRejeitados,
                    ' pluralises by that count and defaults to No.
                    If FYesNo($"Há {wQtRejeitadosLiberar} pagamento{If(wQtRejeitadosLiberar = 1, "", "s")} rejeitado{If(wQtRejeitadosLiberar = 1, "", "s")}{L}{L}" &
                              "Quer liberá-lo" & If(wQtRejeitadosLiberar = 1, "", "s") & " para pagamento?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        ' The update returns its affected-row count through "select @@rowcount",
                        ' read by FSqlExecuteScalar and reported to the user.
                        wUpdate = $"update TB_LDP set LdpSituacao=3, LdpMotivoRejeicao=NULL, LdpRemessa=NULL from TB_LDP{L}" &
                                  $"       where {wWhereRejeitadosLiberar}{L}" &
                                   "select @@rowcount"
                        wQtRejeitadosLiberar = FInteiro(FSqlExecuteScalar(wUpdate))
                        FMsg($"Rejeições estornadas: {wQtRejeitadosLiberar}", MessageBoxIcon.Exclamation)
                    End If
                End If

                If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.RejeitadoExcluir Then
                    PesquisarRejeitados()
                    If FYesNo($"Há {wQtRejeitadosExcluir} pagamento{If(wQtRejeitadosExcluir = 1, "", "s")} rejeitado{If(wQtRejeitadosExcluir = 1, "", "s")}{L}{L}" &
                              $"Quer excluir?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        ' The delete reuses wWhereRejeitadosExcluir, the same filter as the
                        ' summary, and reports the rows removed the same way.
                        wDelete = $"delete from TB_LDP where {wWhereRejeitadosExcluir}{L}" &
                                   "select @@rowcount"
                        wQtRejeitadosExcluir = FInteiro(FSqlExecuteScalar(wDelete))
                        FMsg($"Rejeições excluídas: {wQtRejeitadosExcluir}", MessageBoxIcon.Exclamation)
                    End If
                End If

            End If

            FTxtFocus(CadastroTxt)

        Catch ex As Exception
            ' Any exception from the queries or controls is passed to FErro with this form, and
            ' the search simply ends.
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        ' Double-clicking a summary row lists the entries for that row's date, filtered on
        ' wCampoResumo.
        If e.RowIndex >= 0 Then ExibirPagamentos(FData(DvwResumo("data", e.RowIndex).Value, False))
    End Sub
    Private Sub ExibirPagamentos(ByVal wData As Date)

        Try
            ' A non-default date filters on exactly that day. The default Date passed from
            ' Pesquisar selects the full DePkr–AtePkr period instead.
            wPeriodo = If(wData <> Nothing, $" and {wCampoResumo}={FSqlDtHr(wData, False, "")}", FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False))
            ' The account filter is skipped when no account is chosen or the situation is Pendente
            ' or Liberado. The situation comes from SituacaoPesquisada, so changing the combo
            ' after searching does not change this list.
            wWhere = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pago, "isnull(LdpTipoPix,0)>=0", "LdpTipoPix>0") & wPeriodo &
                (If(ExibirTodosChk.Checked, FPkrPeriodo(wCampoResumo, DePkr, AtePkr, True, False), "")) &
                If(ContaCbx.SelectedIndex = 0 Or {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.Liberado}.Contains(SituacaoCbx.SelectedIndex), "", $" and isnull(CfjContaMestre, LdpCtaConta)={ContaCbx.SelectedItem}") &
                If(SituacaoPesquisada > 0, $" and LdpSituacao={SituacaoPesquisada}", "") &
                If(EmailChk.Enabled And EmailChk.Checked, $" and LdpEmailEnvio=0", "")
            wOrderBy = $"[cta.pagto], [emp], [data], [lançamento]"
            aLdpSelect(1) = String.Format(aLdpSelect(0), L, wWhere, wOrderBy)
            aLdpSelect(4) = cTagExibindoPagamentos
            wLancamentoExibido = -1
            FDvwFill(Me, DvwPagamentos, aLdpSelect)
            ExcluirLancamentosBtn.Enabled = PodeExcluirLancamentos
            If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa Then
                For i = 0 To DvwPagamentos.Rows.Count - 1
                    DvwPagamentos("seq", i).Value = i + 1
                Next
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub
    Private Sub DvwPagamentos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwPagamentos.CurrentCellChanged
        ' Row changes are ignored while the grid is tagged as generating a remittance.
        If DvwPagamentos.Tag = cTagGerandoRemessa Then Exit Sub
        Dim wCur = DvwPagamentos.CurrentCell
        If wCur Is Nothing Then Exit Sub
        If wCur.RowIndex < 0 Then Exit Sub
        DadosDoLancamento(wCur.RowIndex)
    End Sub
    Private Sub DadosDoLancamento(ByVal RowIndex As Integer)

        Try
            wLancamento = FInteiro(DvwPagamentos("lançamento", RowIndex).Value)
            ' Re-selecting a cell in the same entry does not reload the panel.
            If wLancamento = wLancamentoExibido Then Exit Sub
            wLancamentoExibido = wLancamento

            ContaPgtTxt.Text = FInteiro(DvwPagamentos("cta.pagto", RowIndex).Value)
            VrPagoTxt.Text = Fdecimal(DvwPagamentos("valor", RowIndex).Value)
            DtPagamentoTxt.Text = FData(DvwPagamentos("pago em", RowIndex).Value, False)
            Dim wCadastro As Integer = FInteiro(DvwPagamentos("cadastro", RowIndex).Value)
            ' ExibirFavorecido clears the PIX and holder fields, so it must run before they are
            ' filled from the row below.
            ExibirFavorecido(wCadastro)
            Dim wSituacao As Integer = FInteiro(DvwPagamentos("situação", RowIndex).Value)
            Dim wTipoPix As Integer = FInteiro(DvwPagamentos("tipo PIX", RowIndex).Value)
            Dim wChavePix As String = FTexto(DvwPagamentos("chave PIX", RowIndex).Value, 0)
            Dim wObs As String = FTexto(DvwPagamentos("obs", RowIndex).Value, 0)
            Dim wNomeTitular As String = FTexto(DvwPagamentos("nome titular", RowIndex).Value, 0)
            Dim wPessoaTitular As Integer = FInteiro(DvwPagamentos("pessoa titular", RowIndex).Value)
            Dim wCpfCnpj As String = FTexto(DvwPagamentos("cpf/cnpj titular", RowIndex).Value, 0)

            ChavePixTxt.Text = wChavePix
            TipoPixTxt.Text = ""

            If {ETipoPixFormaPagamento.C21PixCelular, ETipoPixFormaPagamento.C22PixEmail, ETipoPixFormaPagamento.C23PixCpfCnpj, ETipoPixFormaPagamento.C24PixAleatoria}.Contains(wTipoPix) Then
                ' The description is looked up by position: the index of wTipoPix in
                ' aFormaPagamentoNum picks the matching aFormaPagamento text.
                TipoPixTxt.Text = aFormaPagamento(Array.IndexOf(aFormaPagamentoNum, wTipoPix))
            End If

            ' Only Liberado entries pre-fill PagoEmTxt, taking the row's data column.
            If wSituacao = LDP.ELdpSituacao.Liberado Then PagoEmTxt.Text = FData(DvwPagamentos("data", RowIndex).Value, True)


            NomeTitularTxt.Text = wNomeTitular
            CpfCnpjTitularTxt.Text = wCpfCnpj
            ' All action buttons are reset first, then re-enabled according to the entry's
            ' situation.
            RejeitadoBtn.Visible = False
            ConfirmadoBtn.Visible = False
            ExcluirLancamentosBtn.Visible = False
            EnviarEmailBtn.Visible = EnvioDeEmail
            PagarGerarRemessaBtn.Enabled = False
            LiberarBtn.Enabled = False
            If wSituacao = LDP.ELdpSituacao.Liberado Then
                ' Master enables paying outright. Otherwise PodeCreditarPix is required, the
                ' environment must not be the test one, and the entry must have an empty obs.
                PagarGerarRemessaBtn.Enabled = Master Or PodeCreditarPix And Not MDIPrincipal.AmbienteTeste And wObs = ""
            ElseIf wSituacao = LDP.ELdpSituacao.GerandoRemessa Then
                PagarGerarRemessaBtn.Enabled = Master Or PodeGerarRemessa And Not MDIPrincipal.AmbienteTeste And wObs = ""
                LiberarBtn.Enabled = PodeLiberarIndicacaoDePagamento
            ElseIf {LDP.ELdpSituacao.Pendente, LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago}.Contains(wSituacao) Then
                LiberarBtn.Enabled = PodeLiberarIndicacaoDePagamento
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub
    Private Sub ExibirFavorecido(ByVal wCadastro As Integer)

        ' cPFJ is reset to an empty PFJ first, so a code of 0 or less leaves the box hidden.
        cPFJ = New PFJ
        If wCadastro > 0 Then cPFJ = New PFJ(wCadastro)
        FavorecidoGbx.Visible = False

        If cPFJ.StatusLeitura = 1 Then
            ' The format pads to at least three digits and groups thousands, so 12 shows as "012"
            ' and 1234 as "1,234" with the culture's group separator.
            LdpCadastroTxt.Text = Format(cPFJ.Cadastro, "###,000")
            ' The trade name is preferred, and the legal name is used when the trade name is
            ' empty.
            NomeTxt.Text = If(cPFJ.NomeFantasia = "", cPFJ.Nome, cPFJ.NomeFantasia)
            CpfCnpjTxt.Text = FCpfCnpj(cPFJ.Pessoa, cPFJ.CpfCnpj, True)
            ChavePixTxt.Text = ""
            TipoPixTxt.Text = ""
            NomeTitularTxt.Text = ""
            CpfCnpjTitularTxt.Text = ""
            FavorecidoGbx.Visible = True
        End If

    End Sub
    Private Sub BaixarSemRemessaChk_CheckedChanged(sender As Object, e As EventArgs) Handles BaixarSemRemessaChk.CheckedChanged
        ' A checked box is highlighted in yellow and shows the paid-on date field.
        BaixarSemRemessaChk.BackColor = If(BaixarSemRemessaChk.Checked, Color.Yellow, SystemColors.Control)
        PagoEmLbl.Visible = BaixarSemRemessaChk.Checked
        PagoEmTxt.Visible = BaixarSemRemessaChk.Checked
    End Sub
    Private Sub PagarGerarRemessaBtn_Click(sender As Object, e As EventArgs) Handles PagarGerarRemessaBtn.Click
        ' The action is chosen from the button's current caption. Each test is independent, so a
        ' caption containing both words would run both actions.
        If PagarGerarRemessaBtn.Text.ToLower.Contains("pagar") Then Pagar()
        If PagarGerarRemessaBtn.Text.ToLower.Contains("remessa") Then GerarRemessa()
    End Sub
End Class
