' Handles clicks on the statement grid (DvwPesquisa) and shows the balance report. Depending on
' the column clicked, it reclassifies postings by group, changes a posting's company, opens a
' posting in the entry panel, deletes a posting, or opens the balance report in the DvwOutros
' overlay. Each SQL action reads a template from slot 0 of its array (aLdpUpdateGrupoId,
' aLdpUpdateEmpresa, aLdpDelete, aBalancete), writes the formatted text to slot 1, and runs it;
' the scalar it returns goes to wStatus and is checked by FSemErrosAlertas. DvwOutros is reused
' both as the name-search result list and as the balance report. ExibirLancamento and the delete
' path both refill the form-level cLdpAtual, and ExibirBalancete relies on cCfjDebito, wExtratoDe
' and wExtratoAte already being set.
Imports System.Data.SqlClient
Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Sub DvwPesquisa_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPesquisa.CellClick
        Try
            ' Acts only when the grid's Tag starts with "Extrato" and the click is on a data cell,
            ' so header clicks (row -1) and row-header clicks (column -1) do nothing. The column
            ' name is lower-cased, so every comparison below uses lower-case names.
            If DvwPesquisa.Tag.ToString.StartsWith("Extrato") And e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
                Dim Ds As String = DvwPesquisa.Columns(e.ColumnIndex).Name.ToLower, wLancamento As Integer, wDescrição As String, wFavorecido As String, wMsgAlterar As String
                Dim wNovoGrupoId As Integer, wNovoGrupoIdStr As String
                Dim wNovaEmpresa As Integer, wNovaEmpresaStr As String
                Dim wMostrarDvwOutros As Boolean = False
                Dim wGrupoId, wEmpresa As String
                ' wGrupoId and wEmpresa are kept as text because they serve as InputBox defaults
                ' and are compared with the typed text to detect "unchanged".
                wLancamento = Funções.FInteiro(DvwPesquisa.Item("lanç", e.RowIndex).Value)
                wGrupoId = Funções.FInteiro(DvwPesquisa.Item("class", e.RowIndex).Value).ToString
                wEmpresa = Funções.FInteiro(DvwPesquisa.Item("emp", e.RowIndex).Value).ToString
                ' Runs on every valid click, before any branch is chosen.
                IniciarLancamento(False)
                ' A "B" in the alt cell opens the balance report. This test comes before the
                ' wLancamento > 0 check, so it also works on rows without a posting number.
                If Ds = "alt" And Funções.FTexto(DvwPesquisa.Item("alt", e.RowIndex).Value, 0) = "B" Then
                    ' Both pickers must be visible, because the report uses the period held in
                    ' wExtratoDe and wExtratoAte.
                    If DePkr.Visible And AtePkr.Visible Then
                        ExibirBalancete()
                    Else
                        JalviRenFuncoes.FMsg("Para exibição do balancete é necessário indicar data inicial e final", MessageBoxIcon.Exclamation)
                    End If
                    Exit Sub
                End If
                If wLancamento > 0 Then
                    If {"class", "classificação"}.Contains(Ds) Then
                        ' Editing is refused while the grid is sorted by the column being changed,
                        ' because the loop moves on by row index after each save and the rows'
                        ' order would then depend on the values being written.
                        If DvwPesquisa.SortedColumn IsNot Nothing Then
                            If {"class", "classificação"}.Contains(DvwPesquisa.SortedColumn.Name) Then
                                JalviRenFuncoes.FMsg("Não é possível alterar ordenado por:" + vbCrLf + "CLASS ou CLASSIFICAÇÃO", MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                        End If
                        Dim i = e.RowIndex
                        ' Repeats until the user cancels or keeps the value, or the next row has
                        ' no posting. Each successful save moves down one row, so a run of
                        ' consecutive rows can be classified one after another.
                        While (True)
                            wDescrição = Funções.FTexto(DvwPesquisa.Item("descrição", i).Value, 0)
                            wFavorecido = Funções.FTexto(DvwPesquisa.Item("favorecido", i).Value, 0)
                            ' The prompt shows the company, date, and credit plus debit as the
                            ' amount, then the history code with the description. If the
                            ' description is empty, the payee is shown in its place, and the payee
                            ' gets its own line when it is non-empty and differs from the
                            ' description.
                            wMsgAlterar = "Emp: " & Funções.FInteiro(DvwPesquisa.Item("emp", i).Value) & $" Data: {Funções.FData(DvwPesquisa.Item("data", i).Value, False)} " &
                                             "R$ " & Funções.FdecimalMask((Funções.Fdecimal(DvwPesquisa.Item("crédito", i).Value) + Funções.Fdecimal(DvwPesquisa.Item("débito", i).Value)), True, False, 0) + vbCrLf + vbCrLf &
                                             Funções.FInteiro(DvwPesquisa.Item("hist", i).Value) & "-" & If(wDescrição = "", wFavorecido, wDescrição) +
                                               If(wDescrição = wFavorecido Or wFavorecido = "", "", vbCrLf + vbCrLf + wFavorecido) & vbCrLf + vbCrLf + "Grupo (classificação):"
                            ' When the previous pass's name search left exactly one match, that
                            ' match's group is used without prompting. The flag is then cleared so
                            ' the following pass prompts again.
                            If wMostrarDvwOutros Then
                                wNovoGrupoIdStr = Funções.FInteiro(DvwOutros.Item("grupo", 0).Value).ToString
                                wMostrarDvwOutros = False
                            Else
                                wNovoGrupoIdStr = InputBox(wMsgAlterar, wpProjeto, wGrupoId)
                            End If
                            DvwOutros.Visible = False
                            ' Cancel returns an empty string, which, like re-entering the current
                            ' group, ends the whole handler.
                            If wNovoGrupoIdStr = "" Or wNovoGrupoIdStr = wGrupoId Then
                                Exit Sub
                            End If
                            ' Numeric input is taken as a group id. Zero is accepted even when the
                            ' lookup reads nothing, and the update then uses cGRP.GrupoId as read.
                            If UInteger.TryParse(wNovoGrupoIdStr, wNovoGrupoId) And wNovoGrupoId >= 0 Then
                                ' The lookup is limited by wGrupoWhere and to groups with
                                ' GrpSituacao 1.
                                cGRP = New GRP(wNovoGrupoId, " and " & wGrupoWhere & " and GrpSituacao=1")
                                If wNovoGrupoId = 0 Or cGRP.StatusLeitura = 1 Then
                                    ' The template's placeholders receive a line break, the
                                    ' posting number and the new group id, each formatted by
                                    ' FSqlNumeric.
                                    aLdpUpdateGrupoId(1) = String.Format(aLdpUpdateGrupoId(0), vbCrLf, Funções.FSqlNumeric(wLancamento, ",", True), Funções.FSqlNumeric(cGRP.GrupoId, ",", True))
                                    wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLdpUpdateGrupoId(1)), 0)
                                    ' The grid cells change only when the status passes; otherwise
                                    ' the loop prompts again for the same row.
                                    If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                                        DvwPesquisa.Item("class", i).Value = cGRP.GrupoId
                                        DvwPesquisa.Item("classificação", i).Value = cGRP.Nome
                                        ' After a save, the next row becomes current and its lanç
                                        ' and class become the new reference values; saving on the
                                        ' last row ends the handler.
                                        If i < DvwPesquisa.Rows.Count - 1 Then
                                            i += 1
                                            DvwPesquisa.CurrentCell = DvwPesquisa.Item("class", i)
                                            wLancamento = Funções.FInteiro(DvwPesquisa.Item("lanç", i).Value)
                                            wGrupoId = Funções.FInteiro(DvwPesquisa.Item("class", i).Value).ToString
                                            ' A following row with no posting number (e.g. 0) ends
                                            ' the run.
                                            If wLancamento > 0 Then
                                            Else
                                                Exit Sub
                                            End If
                                        Else
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    ' For an unknown or inactive id, the message is shown and the
                                    ' loop prompts again for the same row.
                                    JalviRenFuncoes.FMsg(wNovoGrupoIdStr + vbCrLf + vbCrLf + "Incorreto ou inexistente", MessageBoxIcon.Exclamation)
                                End If
                            Else
                                ' Non-numeric input becomes a name search: it is trimmed and
                                ' spaces become % wildcards, so "agua luz" searches "%agua%luz%",
                                ' still within wGrupoWhere. Slot 3 holds the not-found text.
                                aGrpSelect(1) = String.Format(aGrpSelect(0), vbCrLf, JalviRenFuncoes.FSqlStr("%" + Funções.FTrim(wNovoGrupoIdStr, 0).Replace(" ", "%") + "%", True, ","), wGrupoWhere)
                                aGrpSelect(3) = wNovoGrupoIdStr + vbCrLf + vbCrLf + "Não encontrado"
                                ' The result list is laid exactly over the statement grid.
                                DvwOutros.Location = DvwPesquisa.Location
                                DvwOutros.Size = DvwPesquisa.Size
                                Funções.FDvwFill(Me, DvwOutros, aGrpSelect)
                                ' With exactly one result, the next pass picks it automatically;
                                ' with none or several, the next pass prompts again.
                                wMostrarDvwOutros = DvwOutros.Rows.Count = 1
                            End If
                        End While
                    End If
                    ' Changing the company follows the same pattern, with three differences: the
                    ' id must be above zero, the lookup is limited to wPfjGrupoContas with
                    ' PfjSituacao 1, and the loop ends after the first successful save instead of
                    ' moving to the next row.
                    If {"emp", "empresa"}.Contains(Ds) Then
                        If DvwPesquisa.SortedColumn IsNot Nothing Then
                            If {"emp", "empresa"}.Contains(DvwPesquisa.SortedColumn.Name) Then
                                JalviRenFuncoes.FMsg("Não é possível alterar ordenado por:" + vbCrLf + "EMP ou EMPRESA", MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                        End If
                        Dim i = e.RowIndex
                        While (True)
                            wDescrição = Funções.FTexto(DvwPesquisa.Item("descrição", i).Value, 0)
                            wFavorecido = Funções.FTexto(DvwPesquisa.Item("favorecido", i).Value, 0)
                            wMsgAlterar = "Emp: " & Funções.FInteiro(DvwPesquisa.Item("emp", i).Value) & $" Data: {Funções.FData(DvwPesquisa.Item("data", i).Value, False)} " &
                                          "R$ " & Funções.FdecimalMask((Funções.Fdecimal(DvwPesquisa.Item("crédito", i).Value) + Funções.Fdecimal(DvwPesquisa.Item("débito", i).Value)), True, False, 0) + vbCrLf + vbCrLf &
                                          Funções.FInteiro(DvwPesquisa.Item("hist", i).Value) & "-" & If(wDescrição = "", wFavorecido, wDescrição) +
                                          If(wDescrição = wFavorecido Or wFavorecido = "", "", vbCrLf + vbCrLf + wFavorecido) & vbCrLf + vbCrLf + "Empresa:"
                            If wMostrarDvwOutros Then
                                wNovaEmpresaStr = Funções.FInteiro(DvwOutros.Item("emp", 0).Value).ToString
                                wMostrarDvwOutros = False
                            Else
                                wNovaEmpresaStr = InputBox(wMsgAlterar, wpProjeto, wEmpresa)
                            End If
                            DvwOutros.Visible = False
                            If wNovaEmpresaStr = "" Or wNovaEmpresaStr = wEmpresa Then
                                Exit Sub
                            End If
                            ' Unlike the group branch, zero is not allowed here, so "0" is treated
                            ' as not found.
                            If UInteger.TryParse(wNovaEmpresaStr, wNovaEmpresa) And wNovaEmpresa > 0 Then
                                cPFJ = New PFJ(wNovaEmpresa, " and PfjGrupo=" & wPfjGrupoContas & " and PfjSituacao=1")
                                If cPFJ.StatusLeitura = 1 Then
                                    aLdpUpdateEmpresa(1) = String.Format(aLdpUpdateEmpresa(0), vbCrLf, Funções.FSqlNumeric(wLancamento, ",", True), Funções.FSqlNumeric(cPFJ.Cadastro, ",", True))
                                    wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLdpUpdateEmpresa(1)), 0)
                                    If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                                        DvwPesquisa.Item("emp", i).Value = cPFJ.Cadastro
                                        DvwPesquisa.Item("empresa", i).Value = cPFJ.Nome
                                        ' Only the clicked row is changed; there is no moving down
                                        ' the grid.
                                        Exit Sub
                                    End If
                                Else
                                    JalviRenFuncoes.FMsg(wNovaEmpresaStr + vbCrLf + vbCrLf + "Incorreta ou inexistente", MessageBoxIcon.Exclamation)
                                End If
                            Else
                                ' The name search is limited to the same wPfjGrupoContas group
                                ' used for numeric lookups.
                                aPfjSelect(1) = String.Format(aPfjSelect(0), vbCrLf, JalviRenFuncoes.FSqlStr("%" + Funções.FTrim(wNovaEmpresaStr, 0).Replace(" ", "%") + "%", True, ","), Funções.FSqlNumeric(wPfjGrupoContas, ",", False))
                                aPfjSelect(3) = wNovaEmpresaStr + vbCrLf + vbCrLf + "Não encontrada"
                                DvwOutros.Location = DvwPesquisa.Location
                                DvwOutros.Size = DvwPesquisa.Size
                                Funções.FDvwFill(Me, DvwOutros, aPfjSelect)
                                wMostrarDvwOutros = DvwOutros.Rows.Count = 1
                            End If
                        End While
                    End If
                    ' "A" in the alt cell loads the posting into the entry panel for editing.
                    If Ds = "alt" And Funções.FTexto(DvwPesquisa.Item("alt", e.RowIndex).Value, 0) = "A" Then
                        ExibirLancamento(wLancamento)
                    End If
                    ' "E" in the exc cell first shows the posting, then reads it again into
                    ' cLdpAtual for the checks below.
                    If Ds = "exc" And Funções.FTexto(DvwPesquisa.Item("exc", e.RowIndex).Value, 0) = "E" Then
                        ExibirLancamento(wLancamento)
                        cLdpAtual = New LDP(wLancamento)
                        If cLdpAtual.StatusLeitura = 1 Then
                            ' Without Master, deletion needs a date no older than
                            ' wPrazoParaInformarPagamento days (with 5 days, on day 10 the date
                            ' must be day 5 or later). Non-PIX postings (TipoPix 0) must also have
                            ' Situacao 7, and PIX postings must have Situacao 3 or less. Master
                            ' bypasses all of these conditions.
                            Dim wExclusaoPrev As Boolean = (cLdpAtual.TipoPix = 0 And cLdpAtual.Situacao = 7 And cLdpAtual.Data >= (Now.Date.AddDays(-wPrazoParaInformarPagamento)))
                            Dim wExclusaoPIX As Boolean = (cLdpAtual.TipoPix > 0 And cLdpAtual.Situacao <= 3) And cLdpAtual.Data >= (Now.Date.AddDays(-wPrazoParaInformarPagamento))
                            If (wExclusaoPrev Or wExclusaoPIX) Or Master Then
                                ' The grid row must still match the freshly read posting in date,
                                ' history, amount, situation, type and last-change time. Any
                                ' difference means the row changed after the grid was filled, and
                                ' deletion is refused.
                                If Funções.FData(DvwPesquisa.Item("data", e.RowIndex).Value, True) = cLdpAtual.Data And
                                   Funções.FInteiro(DvwPesquisa.Item("hist", e.RowIndex).Value) = cLdpAtual.Historico And
                                   (Funções.Fdecimal(DvwPesquisa.Item("crédito", e.RowIndex).Value) + Funções.Fdecimal(DvwPesquisa.Item("débito", e.RowIndex).Value)) = cLdpAtual.Valor And
                                   Funções.FInteiro(DvwPesquisa.Item("sit", e.RowIndex).Value) = cLdpAtual.Situacao And
                                   Funções.FInteiro(DvwPesquisa.Item("tip", e.RowIndex).Value) = cLdpAtual.TipoPix And
                                   Funções.FDataHora(DvwPesquisa.Item("última alt", e.RowIndex).Value, True) = cLdpAtual.PagoEm Then
                                    ' An existing remessa only triggers a warning; deletion can
                                    ' still go ahead.
                                    If cLdpAtual.Remessa > 0 Then
                                        JalviRenFuncoes.FMsg("Atenção: já foi gerada remessa com este lançamento", MessageBoxIcon.Exclamation)
                                    End If
                                    wMsgAlterar = "Emp: " & cLdpAtual.Empresa & " Data: " & cLdpAtual.Data.ToShortDateString() & " "
                                    wMsgAlterar &= "R$ " & Funções.FdecimalMask(cLdpAtual.Valor, True, False, 0) + vbCrLf + vbCrLf
                                    wMsgAlterar &= cLdpAtual.Historico & "-" & cLdpAtual.Descricao & vbCrLf + vbCrLf
                                    wMsgAlterar += "Confirma exclusão?"
                                    If JalviRenFuncoes.FYesNo(wMsgAlterar, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                                        ' The delete template receives the posting number together
                                        ' with every value compared above.
                                        aLdpDelete(1) = String.Format(aLdpDelete(0), vbCrLf, Funções.FSqlNumeric(cLdpAtual.Lancamento, ",", True), Funções.FSqlData(cLdpAtual.Data, ","), Funções.FSqlNumeric(cLdpAtual.Historico, ",", True),
                                                                 Funções.FSqlNumeric(cLdpAtual.Valor, ",", True), Funções.FSqlNumeric(cLdpAtual.TipoPix, ",", True), Funções.FSqlNumeric(cLdpAtual.Situacao, ",", True), Funções.FSqlDataHora(cLdpAtual.PagoEm, ",", True))
                                        wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLdpDelete(1)), 0)
                                        If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                                            ' The statement is reloaded after a successful delete,
                                            ' so the removed row disappears.
                                            Extrato(True)
                                        End If
                                    End If
                                Else
                                    JalviRenFuncoes.FMsg("Exclusão não permitida pois houve alteração nas informações deste pagamento", MessageBoxIcon.Exclamation)
                                End If
                            Else
                                JalviRenFuncoes.FMsg("Exclusão não permitida", MessageBoxIcon.Exclamation)
                            End If
                        Else
                            JalviRenFuncoes.FMsg("Lançamento não localizado", MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
            End If
        Catch exc As Exception
            ' Any exception in these branches is reported through FErro, together with the form.
            JalviRenFuncoes.FErro(exc, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads a posting by number, resets the entry panel, and fills every field and name label from
    ''' the posting and its related records.
    ''' </summary>
    Private Sub ExibirLancamento(wLancamento As Integer)
        cLdpAtual = New LDP(wLancamento)
        ' Computed before checking that the read succeeded: a PIX posting with situation 4 or
        ' higher makes IniciarLancamento receive True.
        Dim wNaoReexibirInformacoes As Boolean = cLdpAtual.TipoPix > 0 And cLdpAtual.Situacao >= 4
        IniciarLancamento(wNaoReexibirInformacoes)
        If DvwAplicacoes.Visible Then DvwAplicacoes.Visible = False
        If cLdpAtual.StatusLeitura = 1 Then
            ' Loads the related records: the debit account and its owner, the reference company,
            ' the payee account and the payee. The payee falls back to the account's holder when
            ' the posting's Cadastro is 0.
            cGtrAtual = New GTR(0, cLdpAtual.Lancamento)
            cCfjDebito = New CFJ(cLdpAtual.CtaConta, True)
            cPfjDebito = New PFJ(cCfjDebito.Cadastro)
            cPfjRef = New PFJ(cLdpAtual.Empresa)
            cCfjFavorecido = New CFJ(cLdpAtual.ContaId, True)
            cPfjFavorecido = New PFJ(If(cLdpAtual.Cadastro = 0, cCfjFavorecido.Cadastro, cLdpAtual.Cadastro))
            cHTR = New HTR(cLdpAtual.Historico)
            cGRP = New GRP(cLdpAtual.GrupoId, "")
            AlteracaoTxt.Visible = True
            ContaIdTxt.Text = cLdpAtual.CtaConta
            CadastroRefTxt.Text = cLdpAtual.Empresa
            FavorecidoCbx.SelectedIndex = 0
            JalviRenFuncoes.FCbxSetItem(FavorecidoCbx, cPfjFavorecido.Grupo)
            ' Shows the payee's Codigo; if that is 0, shows its Cadastro; if that is also 0, shows
            ' nothing.
            FavorecidoTxt.Text = If(cPfjFavorecido.Codigo = 0, If(cPfjFavorecido.Cadastro = 0, "", cPfjFavorecido.Cadastro), cPfjFavorecido.Codigo)
            HistoricoTxt.Text = cLdpAtual.Historico
            ' The history name is stripped from the front of the description to recover the
            ' complement, so a history named "ALUGUEL" with description "ALUGUEL MARÇO" gives
            ' "MARÇO". An empty name leaves the whole description.
            If cLdpAtual.Descricao.StartsWith(cHTR.Nome) And cHTR.Nome <> "" Then
                ComplementoTxt.Text = cLdpAtual.Descricao.Remove(0, cHTR.Nome.Length).Trim
            Else
                ComplementoTxt.Text = cLdpAtual.Descricao.Trim
            End If
            GrupoIdTxt.Text = If(cLdpAtual.GrupoId = 0, "", cLdpAtual.GrupoId)
            JalviRenFuncoes.FCbxSetItem(FormaPagamentoCbx, cLdpAtual.TipoPix)
            PagamentoTxt.Text = cLdpAtual.Data.ToShortDateString
            VrPagamentoTxt.Text = Funções.FdecimalMask(cLdpAtual.Valor, True, False, 0)
            JalviRenFuncoes.FCbxSetItem(TipoAplicacaoCbx, cLdpAtual.TipoAplicacao)
            ' Each name label is filled only when its record was read, in the form Name·id.
            If cCfjDebito.StatusLeitura = 1 Then ContaIdNomeTxt.Text = cPfjDebito.Nome + "·" + cCfjDebito.ContaId.ToString
            If cPfjRef.StatusLeitura = 1 Then CadastroRefNomeTxt.Text = cPfjRef.Nome + "·" + cPfjRef.Cadastro.ToString
            If cPfjFavorecido.StatusLeitura = 1 Then FavorecidoNomeTxt.Text = cPfjFavorecido.Nome + "·" + cPfjFavorecido.Cadastro.ToString
            ' The payee account id is appended after the payee name and id, so the label can hold
            ' three parts.
            If cCfjFavorecido.StatusLeitura = 1 Then FavorecidoNomeTxt.Text += "·" + cCfjFavorecido.ContaId.ToString
            If cHTR.StatusLeitura = 1 Then HistoricoNomeTxt.Text = cHTR.Nome + "·" + cHTR.Historico.ToString
            If cGRP.StatusLeitura = 1 Then GrupoIdNomeTxt.Text = cGRP.Nome + "·" + cGRP.GrupoId.ToString
        End If
    End Sub
    ''' <summary>
    ''' Builds the period label and title, fills the balance report for the debit account's company
    ''' over the statement period, and shows it over the statement grid.
    ''' </summary>
    Private Sub ExibirBalancete()
        ' Moves back to the first day of the month: day 15 minus 14 days gives day 1.
        Dim wDeDataMes As Date = wExtratoDe.AddDays(-wExtratoDe.Day + 1)
        ' First day of the next month minus one day, so the last day is correct for 28-, 30- and
        ' 31-day months.
        Dim wDeAteMes As Date = wDeDataMes.AddMonths(1).AddDays(-1)
        ' A full calendar month is labelled MM/yyyy; any other range is shown as "start a end".
        If wExtratoDe = wDeDataMes And wExtratoAte = wDeAteMes Then
            wPeriodo = Format(wExtratoDe, "MM/yyyy")
        Else
            wPeriodo = String.Concat(wExtratoDe.ToShortDateString, " a ", wExtratoAte.ToShortDateString)
        End If
        wNomeEmpresa = cCfjDebito.Nome.ToUpper
        ' The [WHERE■EMPRESA] marker is replaced by a filter. When wEmpresaPesquisada is 0 the
        ' filter is Pfjcadastro=isnull(@Empresa, PfjCadastro); otherwise the filter is
        ' LdpEmpresa=@EmpresaPesquisada.
        aBalancete(1) = String.Format(aBalancete(0), vbCrLf, Funções.FSqlNumeric(cCfjDebito.Cadastro, ",", True), Funções.FSqlNumeric(wEmpresaPesquisada, ",", True), Funções.FSqlData(wExtratoDe, ","), Funções.FSqlData(wExtratoAte, ",")).Replace("[WHERE■EMPRESA]",
                        If(wEmpresaPesquisada = 0, "Pfjcadastro=isnull(@Empresa, PfjCadastro)", "LdpEmpresa=@EmpresaPesquisada"))
        ' Slot 4 holds the report title made of the company name and the period label.
        aBalancete(4) = String.Concat(cCfjDebito.Nome, "[L][L]Demonstrativo de Receitas e Despesas de ", wPeriodo)
        DvwOutros.Location = DvwPesquisa.Location
        DvwOutros.Size = DvwPesquisa.Size
        ' The e and seq columns are hidden only when the fill succeeds.
        If Funções.FDvwFill(Me, DvwOutros, aBalancete) Then
            DvwOutros.Columns("e").HeaderText = ""
            DvwOutros.Columns("e").Visible = False
            DvwOutros.Columns("seq").Visible = False
        End If
    End Sub
End Class
