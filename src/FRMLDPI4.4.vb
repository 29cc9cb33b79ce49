' Handles a form that picks a company and one of its closing numbers, searches ledger entries in
' TB_LDP, runs a month closing and fills a synthetic balance grid. Choosing a company parses the
' combo text into a title and an optional administration fee, then reloads the closing-number
' list. Picking a closing number copies that closing's first and last dates into the date pickers.
' Form-level fields such as wEmpresa, wTitulo and wDvwName carry state between handlers. Any
' change of company or closing clears the report grids through OcultarSinteticoAnaliticoExtrato,
' so no report from an earlier selection stays on screen.
Imports System.Drawing.Printing
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports iText

Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

    Private Sub EmpresasCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresasCbx.SelectedIndexChanged
        Try
            wDvwName = ""
            ' Val reads the leading number of the item text, so "12-ACME [TA] 3.5" gives 12, and
            ' text that starts with a letter gives 0, which keeps the report buttons below
            ' disabled.
            wEmpresa = Val(EmpresasCbx.SelectedItem)
            wTituloTaxaAdm = ""
            wTitulo = ""
            wTaxaAdministracao = 0.00D
            wTituloRelatoriosEmpresa = ""
            OcultarSinteticoAnaliticoExtrato()
            If wEmpresa > 0 Then
                ' Takes the text after the first hyphen. If there is no hyphen, IndexOf returns -1
                ' and the whole item text is kept.
                wTituloTaxaAdm = EmpresasCbx.SelectedItem.ToString.Substring(EmpresasCbx.SelectedItem.ToString.IndexOf("-") + 1)
                ' The title is the text before the first " [A]" or " [TA]" marker, so "ACME [TA]
                ' 3.5" gives "ACME".
                wTitulo = wTituloTaxaAdm.Replace(" [A]", "║").Replace(" [TA]", "║").Split("║")(0)
                ' The fee is the text after " [TA] ", with its trailing space. If parsing fails,
                ' TryParse sets wTaxaAdministracao to 0, the same value it was reset to above.
                If wTituloTaxaAdm.Contains(" [TA]") Then Decimal.TryParse(wTituloTaxaAdm.Replace(" [TA] ", "║").Split("║")(1), wTaxaAdministracao)
                ' Looks up a company-specific report title keyed by the company code formatted
                ' with FValorZ. An empty result makes SinteticoBtn_Click use its default title.
                wTituloRelatoriosEmpresa = FTexto(FOcrSelect($"FRMLDPI4-título relatórios empresa {FValorZ(wEmpresa, 7, 0)}"), 0)
                AtualizarNrFechamento(wEmpresa)
            End If
            StatusTxt.Visible = False
            SinteticoBtn.Enabled = wEmpresa > 0
            AnaliticoBtn.Enabled = wEmpresa > 0
            ExtratoBtn.Enabled = wEmpresa > 0
            ImprimirBtn.Enabled = wEmpresa > 0
        Catch ex As Exception : FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub AtualizarNrFechamento(wEmpresa As Integer)
        Try
            ' Loads the distinct closing numbers of the company, newest first, so the combo opens
            ' on the latest closing.
            lNrFechamento = FSqlSelectListInteger($"select convert(varchar(9), LdpNrFechamento) from TB_LDP where LdpEmpresa={wEmpresa.ToString} and LdpNrFechamento>0 group by LdpNrFechamento order by LdpNrFechamento desc", False)
            NrFechamentoCbx.DataSource = lNrFechamento
            NrFechamentoCbx.Visible = wEmpresa > 0 And lNrFechamento.Count > 0
            Dim wDataUltimoFechamento As Date = FData(FSqlExecuteScalar($"select top 1 LdpData from TB_LDP where LdpEmpresa={wEmpresa} and LdpNrFechamento>0 order by LdpNrFechamento desc, LdpData desc"), True)
            ' A Date that is Nothing is the minimum date, so this runs only when a closing exists.
            ' It proposes the last day of the month after the last closed month: 15/03 gives
            ' 01/03, then 01/05, then 30/04.
            If wDataUltimoFechamento > Nothing Then FecharPkr.Value = wDataUltimoFechamento.AddDays(-wDataUltimoFechamento.Day + 1).AddMonths(2).AddDays(-1)
        Catch ex As Exception : FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub NrFechamentoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NrFechamentoCbx.SelectedIndexChanged
        ' Index 0 holds the SQL template: {0} is the line break, {1} the company and {2} the
        ' closing number. The doubled braces survive interpolation as placeholders. The query
        ' returns the closing's first and last dates as "dd/mm/yyyy|dd/mm/yyyy", falling back to
        ' today when none is found.
        Dim aSelect() As String = {$"declare @Empresa int={{1}} @NrFechamento int={{2}} @DataDe date=null, @DataAte date=null{{0}}select top 1 @DataDe =LdpData from TB_LDP where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento order by LdpData{{0}}select top 1 @DataAte=LdpData from TB_LDP where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento order by LdpData desc{{0}}select convert(varchar(10), isnull(@DataDe, SysDateTime()), 103)+'|'+convert(varchar(10), isnull(@DataAte, SysDateTime()), 103)", "--"}
        Dim wEmpresa As Integer = Val(EmpresasCbx.SelectedItem)
        Dim wNrFechamento As Integer = Val(NrFechamentoCbx.SelectedItem)
        If wEmpresa > 0 And wNrFechamento > 0 Then
            ' A chosen closing only contains classified entries, so the search filter is switched
            ' to match.
            ClassificadosRdb.Checked = True
            aSelect(1) = String.Format(aSelect(0), vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wNrFechamento, ",", True))
            Dim elementos() As String = FTexto(FSqlExecuteScalar(aSelect(1)), 0).Split("|")
            ' CDate parses with the current culture, so style 103 dates are read correctly only
            ' where the day comes first.
            DataDePkr.Value = CDate(elementos(0))
            DataAtePkr.Value = CDate(elementos(1))
        End If
        OcultarSinteticoAnaliticoExtrato()
    End Sub

    ''' <summary>
    ''' Resets the active grid name together with the three report grids, so later actions see no
    ''' current report.
    ''' </summary>
    Private Sub OcultarSinteticoAnaliticoExtrato()
        wDvwName = ""
        FDvwClear({DvwSintetico, DvwAnalitico, DvwExtrato})
    End Sub

    Private Sub DvwFechamento_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwSintetico.CellClick
        wDvwName = DvwSintetico.Name
    End Sub

    Private Sub DataDeLbl_Click(sender As Object, e As EventArgs) Handles DataDeLbl.Click
        ' Moves the start to the first day of the month after the end date's month, so an end of
        ' 20/04 gives 01/05. This raises DataDePkr_ValueChanged, which then moves the end date.
        DataDePkr.Value = DataAtePkr.Value.Date.AddDays(-DataAtePkr.Value.Date.Day + 1).AddMonths(1)
    End Sub

    Private Sub DataDePkr_ValueChanged(sender As Object, e As EventArgs) Handles DataDePkr.ValueChanged
        ' A start on day 1 selects the whole month, so 01/05 gives 31/05. Any other day sets the
        ' end equal to the start.
        DataAtePkr.Value = If(DataDePkr.Value.Day <> 1, DataDePkr.Value, DataDePkr.Value.Date.AddDays(-DataDePkr.Value.Day + 1).AddMonths(1).AddDays(-1))
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub
            If DataAtePkr.Value < DataDePkr.Value Then FMsg("A data final não pode ser anterior à data inicial", MessageBoxIcon.Exclamation) : Exit Sub
            IncluirNoFechamentoBtn.Enabled = False
            RetirarDoFechamentoBtn.Enabled = False
            ExcluirLancamentoBtn.Enabled = False
            DvwLancamentos.Visible = False
            Me.Refresh()
            ' Starts from the shared base filter and appends conditions for company, mode and date
            ' range.
            wWhereFavorecido = wWhereEmpresasMarcadasCom
            If wEmpresa > 0 Then wWhereFavorecido += $" and LdpEmpresa={wEmpresa}"
            If TodosRdb.Checked Then wWhereFavorecido += $" and (LdpNrFechamento>0 or LdpData>={FSqlData(wDataDe, "")})"
            If ClassificarRdb.Checked Then wWhereFavorecido += $" and LdpGrupoIdContabil is null and LdpData>={FSqlData(wDataDe, "")}"
            If ClassificadosRdb.Checked Then wWhereFavorecido += " and LdpGrupoIdContabil>0"
            ' For ranges longer than 365 days, only entries with LdpCadastro>0 are kept.
            If DataDePkr.Value.Date.AddDays(365) < DataAtePkr.Value.Date Then wWhereFavorecido += " and LdpCadastro>0"
            ' Text without % is wrapped and its spaces become wildcards, so "joao silva" becomes
            ' "%joao%silva%".
            wFavorecido = If(FavorecidoTxt.Text.Contains("%"), FavorecidoTxt.Text, $"%{FavorecidoTxt.Text.Replace(" ", "%")}%")
            aFavorecidoGeral(1) = String.Format(aFavorecidoGeral(0), vbCrLf, FSqlStr(wFavorecido, True, ","), FSqlData(DataDePkr.Value.Date, ","), FSqlData(DataAtePkr.Value.Date, ","), FSqlData(wDataDe, ","), wWhereFavorecido)
            ' Index 3 is the message shown when nothing is found. It is set only when a name was
            ' typed.
            aFavorecidoGeral(3) = If(FavorecidoTxt.Text = "", "", "Nenhum lançamento encontrado")

            ' FDvwFill returns True when it filled the grid. Only then is the accounts grid
            ' hidden, so the two lists do not show at once.
            If FavorecidosRdb.Checked Then If FDvwFill(Me, DvwFavorecido, aFavorecidoGeral) Then DvwContas.Visible = False

            ' The three branches differ only in the classification condition: no group yet, a
            ' group above 0, or any entry that is closed or dated from wDataDe onward.
            If ClassificarRdb.Checked Then
                wWhere = $"CfjSituacao=1 and PfjSituacao=1 and PfjDiversos like '%|C|%' and LdpData>={FSqlData(wDataDe, "")} and LdpData>={FSqlData(wDataDe, "")} and " &
                         $"LdpData between {FSqlData(DataDePkr.Value.Date, "")} and {FSqlData(DataAtePkr.Value.Date, "")} and LdpGrupoIdContabil is null" _
                         & If(wHistoricosNaoClassificar = "", "", $" and LdpHistorico not in ({wHistoricosNaoClassificar})") _
                         & If(wEmpresa = 0, "", $" and LdpEmpresa={wEmpresa}")
                aContasClassificar(1) = String.Format(aContasClassificar(0), vbCrLf, wWhere)
                If EmpresasRdb.Checked Then If FDvwFill(Me, DvwContas, aContasClassificar) Then DvwFavorecido.Visible = False
            ElseIf ClassificadosRdb.Checked Then
                wWhere = $"CfjSituacao=1 and PfjSituacao=1 and PfjDiversos like '%|C|%' and LdpData>={FSqlData(wDataDe, "")} and LdpData>={FSqlData(wDataDe, "")} and " &
                         $"LdpData between {FSqlData(DataDePkr.Value.Date, "")} and {FSqlData(DataAtePkr.Value.Date, "")} and LdpGrupoIdContabil>0" _
                         & If(wHistoricosNaoClassificar = "", "", $" and LdpHistorico not in ({wHistoricosNaoClassificar})") _
                         & If(wEmpresa = 0, "", $" and LdpEmpresa={wEmpresa}")
                aContasClassificar(1) = String.Format(aContasClassificar(0), vbCrLf, wWhere)
                If EmpresasRdb.Checked Then If FDvwFill(Me, DvwContas, aContasClassificar) Then DvwFavorecido.Visible = False
            Else
                wWhere = $"PfjDiversos like '%|C|%' and CfjSituacao=1 and LdpData between {FSqlData(DataDePkr.Value.Date, "")} and {FSqlData(DataAtePkr.Value.Date, "")} and " &
                         $"(LdpNrFechamento>0 or LdpData>={FSqlData(wDataDe, "")})" _
                         & If(wEmpresa = 0, "", $" and LdpEmpresa={wEmpresa}")
                aContasClassificar(1) = String.Format(aContasClassificar(0), vbCrLf, wWhere)
                If EmpresasRdb.Checked Then If FDvwFill(Me, DvwContas, aContasClassificar) Then DvwFavorecido.Visible = False
            End If
            ' Whenever a list grid is showing, the details grid and the entry action buttons are
            ' reset, because they belonged to the previous list.
            If DvwFavorecido.Visible Or DvwContas.Visible Then DvwGrupos.Visible = False : IncluirNoFechamentoBtn.Enabled = False : RetirarDoFechamentoBtn.Enabled = False : ExcluirLancamentoBtn.Enabled = False : DvwLancamentos.Visible = False : OcultarSinteticoAnaliticoExtrato()
            ' A single result row opens its entries directly, without waiting for a click.
            If DvwContas.Visible And DvwContas.Rows.Count = 1 Then ExibirLancamentosDaEmpresaConta(0)
            If DvwFavorecido.Visible And DvwFavorecido.Rows.Count = 1 Then ExibirLancamentosDoFavorecido(0, 0)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FechamentoBtn_Click(sender As Object, e As EventArgs) Handles FechamentoBtn.Click
        Dim wDataFechamento As Date = FecharPkr.Value.Date
        ' The last day of the chosen month, so 10/04 gives 30/04. It is used to detect a closing
        ' before month end.
        Dim wDataFechado As Date = FecharPkr.Value.Date.AddDays(-FecharPkr.Value.Date.Day + 1).AddMonths(1).AddDays(-1)
        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub

            ' Reads the company again from the combo instead of trusting the form field.
            wEmpresa = Val(EmpresasCbx.SelectedItem)
            wTituloTaxaAdm = EmpresasCbx.SelectedItem.ToString.Substring(EmpresasCbx.SelectedItem.ToString.IndexOf("-") + 1)
            wTitulo = wTituloTaxaAdm.Replace(" [A]", "║").Replace(" [TA]", "║").Split("║")(0)
            If wTituloTaxaAdm.Contains(" [TA]") Then Decimal.TryParse(wTituloTaxaAdm.Replace(" [TA] ", "║").Split("║")(1), wTaxaAdministracao)
            If wEmpresa = 0 Then FMsg("Selecione EMPRESA (fechamento)", MessageBoxIcon.Exclamation) : Exit Sub
            ' A closing needs at least one classified entry dated from wDataDe onward.
            Dim wQtLancto As Integer = FInteiro(FSqlExecuteScalar($"select count(1) from TB_LDP where LdpEmpresa={wEmpresa} and LdpGrupoIdContabil>0 and LdpData>={FSqlData(wDataDe, "")}"))
            If wQtLancto = 0 Then FMsg("Não há lançamentos para gerar fechamento", MessageBoxIcon.Exclamation) : Exit Sub
            ' Closing before month end needs PodeFecharMesParcial plus a confirmation. Otherwise
            ' the month-end date is shown and the closing stops.
            If FecharPkr.Value.Date < wDataFechado Then
                If PodeFecharMesParcial Then
                    If FYesNo($"Você indicou fechar até {FecharPkr.Value.Date.ToShortDateString}{L}e este mês temina em " &
                              $"{wDataFechado.ToShortDateString}{L}{L}Quer REALMENTE fechar nesta data?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
                Else
                    FMsg($"Mês temina em {wDataFechado.ToShortDateString}", MessageBoxIcon.Exclamation) : Exit Sub
                End If
            End If
            Dim wUltimaDataFechamento As Date = FData(FSqlExecuteScalar($"select top 1 LdpData from TB_LDP where LdpEmpresa={wEmpresa} and LdpNrFechamento>0 order by LdpNrFechamento desc, LdpData desc"), True)
            ' With no earlier closing this is the first closing, and the reference becomes the
            ' last day of the previous month (on 15/06 it is 31/05).
            PrimeiroFechamento = wUltimaDataFechamento = Nothing
            If wUltimaDataFechamento = Nothing Then wUltimaDataFechamento = Now.Date.AddDays(-Now.Date.Day)
            ' Rejects a date on or before the last closing, except on a first closing, and any
            ' date more than 15 days ahead of today.
            If (Not PrimeiroFechamento And wDataFechamento <= wUltimaDataFechamento) Or wDataFechamento > Now.Date.AddDays(15) Then
                FMsg("Data de fechamento não permitida", MessageBoxIcon.Exclamation) : Exit Sub
            End If
            If FYesNo($"Será realizado o fechamento até {FecharPkr.Value.Date.ToShortDateString} da empresa{L}{L}{wTitulo}{L}{L}Confirma ?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            ' Fills the closing template with the company, wDataDe and the closing date. The
            ' status text it returns decides whether the closing succeeded.
            aFechamento(1) = String.Format(aFechamento(0), vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(wDataFechamento, ","))
            wStatus = FTexto(FSqlExecuteScalar(aFechamento(1)), 0)
            If FSemErrosAlertas(wStatus, "") Then
                OcultarSinteticoAnaliticoExtrato()
                ' Reloads the closing numbers so the new closing appears in the combo.
                AtualizarNrFechamento(wEmpresa)
                FMsg("Fechamento realizado com sucesso", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        Catch ex As Exception : FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub SinteticoBtn_Click(sender As Object, e As EventArgs) Handles SinteticoBtn.Click
        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub
            ' Needs a company and at least one closing to report on.
            If wEmpresa = 0 Or NrFechamentoCbx.Items.Count = 0 Then Exit Sub
            wNrFechamento = Val(NrFechamentoCbx.SelectedItem)
            aSintetico(1) = String.Format(aSintetico(0), vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wNrFechamento, ",", True))
            If FDvwFill(Me, DvwSintetico, aSintetico) Then
                wDvwName = DvwSintetico.Name
                DvwContas.Visible = False
                DvwGrupos.Visible = False
                DvwFavorecido.Visible = False
                ' Takes the closing number back from the "fech" column of the first row.
                wNrFechamento = FInteiro(DvwSintetico("fech", 0).Value)
                wTituloRelatorio = If(wTituloRelatoriosEmpresa = "", "BALANCETE SINTÉTICO", wTituloRelatoriosEmpresa)
                ' Index 4 stores a file-name prefix such as "12_7_sintetico" and, after the "|",
                ' the header text, where [L] marks a line break.
                aSintetico(4) = $"{wEmpresa}_{wNrFechamento}_sintetico|[L]{wTitulo}[L][L]{wTituloRelatorio}[L][L]Da Conta: 0001 Até Conta: {FValorZ(wNrFechamento, 4, 0)}"
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
