' Queries deposit records from TB_DPT and compares the informed amounts and counts with the posted
' ones, filtered by situation, depositor type and optional date bounds. The search button builds a
' shared where clause and fills a summary grid grouped by date or by depositor. Double-clicking a
' summary row narrows that clause to the row and lists its deposits. Clicking a deposit lists its
' entries from TB_LDP and totals a signed balance. The drill-downs rely on the filter values saved
' by the last search, so a search must run before them.
Imports System.Data.SqlClient

Public Class FRMDPTC1
    Enum EAgrupar
        Data
        Prefixo
    End Enum
    ''' <summary>
    ''' The right join keeps every TB_LDP row with history 201 and situation 1, even one with no
    ''' matching deposit row; {0} receives a line break.
    ''' </summary>
    Dim wPendentes As String = "select DptDeposito[depósito], DptDtDeposito[data], LdpPrefixo[prefixo], LdpValor[valor] from TB_DPT{0}       right join TB_LDP on LdpDeposito=DptDeposito where LdpHistorico=201 and LdpSituacao=1 order by DptDtDeposito desc"
    ''' <summary>
    ''' Placeholders: {0} line break, {1} grouping columns, {2} where clauses, {3} group by, {4}
    ''' order by. "where 1=1" lets every added clause start with "and". Differences are posted minus
    ''' informed, so 500 posted and 450 informed boletos give 50.
    ''' </summary>
    Dim wResumo As String = "select {1}, count(1)[qt.RDs],{0}       sum(+DptVrBoletos-DptVrBoletosInf+DptVrWappa-DptVrWappaInf)[vr.diferença],{0}       sum(DptVrBoletosInf)[vr.bol.inf], sum(DptVrBoletos)[vr.bol.lanç],{0}       sum(DptVrWappaInf)[vr.Wappa inf], sum(DptVrWappa)[vr.Wappa lanç],{0}       sum(+DptQtBoletos-DptQtBoletosInf+DptQtWappa-DptQtWappaInf)[qt.diferença],{0}       sum(DptQtBoletosInf)[qt.bol.inf], sum(DptQtBoletos)[qt.bol.lanç],{0}       sum(DptQtWappaInf)[qt.Wappa inf], sum(DptQtWappa)[qt.Wappa lanç]{0}       from TB_DPT where 1=1{0}{2}       group by {3}       order by {4}"
    ''' <summary>
    ''' {1} takes the same where clauses as the summary, so a single summary row and this list cover
    ''' the same deposits.
    ''' </summary>
    Dim wDepositos As String = "select DptDtDeposito[data], DptDeposito[depósito], DptTpDepositante[tipo dep], DptPrefixo[prefixo], DptMatricula[matrícula],{0}       (+DptVrBoletos+DptVrWappa-DptVrBoletosInf-DptVrWappaInf)[vr.diferença], DptVrBoletosInf[vr.bol inf], DptVrBoletos[vr.bol lanç],{0}       (+DptQtBoletos+DptQtWappa-DptQtBoletosInf-DptQtWappaInf)[qt.diferença], DptQtBoletosInf[qt.bol inf], DptQtBoletos[qt.bol lanç],{0}       DptVrWappaInf[vr.Wappa inf], DptVrWappa[vr.Wappa lanç], DptQtWappaInf[qt.Wappa inf], DptQtWappa[qt.Wappa lanç],{0}       DptLancado[lançado] from TB_DPT where 1=1{0}{1}       order by DptDeposito desc"
    ''' <summary>
    ''' Indexed by the situation combo's position, matching taDptSituacao. Entries 1 and 2 both take
    ''' statuses 1 and 2, split by whether any informed value differs from its posted value. Each
    ''' entry ends in {0} for the line break.
    ''' </summary>
    Dim aSituacao() As String = {"",
      "          and DptSituacao in (1, 2) and (DptVrBoletosInf<>DptVrBoletos or DptQtBoletosInf<>DptQtBoletos or DptVrWappaInf<>DptVrWappa or DptQtWappaInf<>DptQtWappa){0}",
      "          and DptSituacao in (1, 2) and (DptVrBoletosInf=DptVrBoletos and DptQtBoletosInf=DptQtBoletos and DptVrWappaInf=DptVrWappa and DptQtWappaInf=DptQtWappa){0}",
      "          and DptSituacao=3{0}",
      "          and DptSituacao=4{0}",
      "          and DptSituacao=5{0}"}
    ''' <summary>
    ''' Same order as EAgrupar; the selected index picks the matching entry of aSelect, aGroupBy and
    ''' aOrderBy.
    ''' </summary>
    Dim aAgrupar() As String = {"Data", "Prefixo"}
    Dim aSelect() As String = {"DptDtDeposito[data]", "DptTpDepositante[tipo dep], DptPrefixo[prefixo], DptMatricula[matrícula]"}
    Dim aGroupBy() As String = {"DptDtDeposito", "DptTpDepositante, DptPrefixo, DptMatricula"}
    Dim aOrderBy() As String = {"[data] desc", "DptTpDepositante, DptPrefixo, DptMatricula"}
    ''' <summary>Combo texts in the order of aSituacao and of DptTpDepositante.</summary>
    Dim taDptSituacao() As String = {"Todas", "1/2-Com diferença", "1/2-Sem diferença", "3-", "4-", "5-"}
    Dim taDptTpDepositante() As String = {"Todos", "1-Unidade", "2-Conveniada"}
    ''' <summary>
    ''' Filter values saved at the last search; the summary double-click reuses them instead of
    ''' rereading the controls.
    ''' </summary>
    Dim wSituacao As Integer
    Dim wTpDepositante As Integer
    Dim DtDepositoDeVisible As Boolean
    Dim DtDepositoAteVisible As Boolean
    Dim wDtDepositoDe As Date
    Dim wDtDepositoAte As Date
    Dim wSelect As String
    Dim wWhere As String
    Dim iAgrupar As Integer
    ''' <summary>
    ''' Running balance of the selected deposit's entries, rebuilt on each deposit click.
    ''' </summary>
    Dim wVrSaldoRd As Decimal

    Private Sub FRMDPTC1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwPendentes)
            FDvwBotaoDireitoMouse(DvwLancamentos)
            FDvwBotaoDireitoMouse(DvwDepositos)
            ' The pending-credits grid sits on top of the summary grid until a search hides it.
            DvwPendentes.Location = DvwResumo.Location
            DvwPendentes.Size = DvwResumo.Size
            FTxtReadOnly(VrSaldoRdTxt, True, False, True, False, True)
            AgruparCbx.DataSource = aAgrupar
            AgruparCbx.SelectedIndex = 0
            SituacaoCbx.DataSource = taDptSituacao
            ' Starts on index 1, statuses 1/2 with a difference.
            SituacaoCbx.SelectedIndex = 1
            TpDepositanteCbx.DataSource = taDptTpDepositante
            ' Moves the start picker to day 1 of the current month, which raises ValueChanged and
            ' sets the end picker to that month's last day.
            DtDepositoDePkr.Value = Today().Date.AddDays(-Today().Date.Day + 1)
            ' A hidden picker means no bound on that side; the labels toggle them.
            DtDepositoDePkr.Visible = False
            DtDepositoAtePkr.Visible = False
            MdiParent = MDIPrincipal
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            Show()
            FFrmLoadWLS(Me, True, True)
            ' Mensagem que tem crédito em conta (depósito com código de histórico 201)
            If FDvwFill(DvwPendentes, JalviRenSql.Connection, String.Format(wPendentes, vbCrLf), "", True, False, True, "") Then
                FMsg("Estes créditos em conta aguardam liberação do faturamento", MessageBoxIcon.Exclamation)
            End If
        Catch Ex As Exception
            FErro(Ex, Me, "")
        End Try
    End Sub
    Private Sub DtDepositoDeLbl_Click(sender As Object, e As EventArgs) Handles DtDepositoDeLbl.Click
        DtDepositoDePkr.Visible = Not (DtDepositoDePkr.Visible)
    End Sub
    Private Sub DtDepositoAteLbl_Click(sender As Object, e As EventArgs) Handles DtDepositoAteLbl.Click
        DtDepositoAtePkr.Visible = Not (DtDepositoAtePkr.Visible)
    End Sub
    Private Sub DtDepositoDePkr_ValueChanged(sender As Object, e As EventArgs) Handles DtDepositoDePkr.ValueChanged
        ' Jumps to the last day of the picked date's month: a value on day 15 goes back 14 days to
        ' day 1, forward one month, then back one day.
        DtDepositoAtePkr.Value = DtDepositoDePkr.Value.AddDays(-DtDepositoDePkr.Value.Day + 1).AddMonths(1).AddDays(-1)
    End Sub
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        DvwPendentes.Visible = False
        Try
            ' Blocks the search only when both pickers are visible and the end date is before the
            ' start; with either bound hidden the order is not checked.
            If Not (DtDepositoAtePkr.Value < DtDepositoDePkr.Value) Or Not (DtDepositoDePkr.Visible) Or Not (DtDepositoAtePkr.Visible) Then
                wSituacao = SituacaoCbx.SelectedIndex
                wTpDepositante = TpDepositanteCbx.SelectedIndex
                DtDepositoDeVisible = DtDepositoDePkr.Visible
                DtDepositoAteVisible = DtDepositoAtePkr.Visible
                wDtDepositoDe = DtDepositoDePkr.Value.Date()
                wDtDepositoAte = DtDepositoAtePkr.Value.Date()
                ' Rebuilt from scratch on each search; the clauses are appended in situation,
                ' depositor type, date order.
                wWhere = String.Format(aSituacao(wSituacao), vbCrLf)
                If wTpDepositante <> 0 Then
                    wWhere += String.Format("          and DptTpDepositante={1}{0}", vbCrLf, wTpDepositante)
                End If
                ' A visible start alone gives >=, a visible end alone gives <=, both give between,
                ' none adds no date clause.
                If DtDepositoDeVisible Or DtDepositoAteVisible Then
                    If Not (DtDepositoAteVisible) Then
                        wWhere += String.Format("          and DptDtDeposito>={1}{0}", vbCrLf, FSqlDtHr(wDtDepositoDe, False, ""))
                    ElseIf Not (DtDepositoDeVisible) Then
                        wWhere += String.Format("          and DptDtDeposito<={1}{0}", vbCrLf, FSqlDtHr(wDtDepositoAte, False, ""))
                    Else
                        wWhere += String.Format("          and DptDtDeposito between {1} and {2}{0}", vbCrLf, FSqlDtHr(wDtDepositoDe, False, ""), FSqlDtHr(wDtDepositoAte, False, ""))
                    End If
                End If
                DvwResumo.Visible = False
                DvwLancamentos.Visible = False
                VrSaldoRdTxt.Visible = False
                DvwDepositos.Visible = False
                iAgrupar = AgruparCbx.SelectedIndex
                wSelect = String.Format(wResumo, vbCrLf, aSelect(iAgrupar), wWhere, aGroupBy(iAgrupar), aOrderBy(iAgrupar))
                ' With exactly one summary row, its deposits are loaded at once because the
                ' unchanged where clause selects the same set.
                If FDvwFill(DvwResumo, JalviRenSql.Connection, wSelect, "Nenhum depósito encontrado", True, False, True, "") Then
                    If DvwResumo.RowCount = 1 Then
                        FDvwFill(DvwDepositos, JalviRenSql.Connection, String.Format(wDepositos, vbCrLf, wWhere), "", True, False, True, "")
                    End If
                End If
            Else
                FSemErrosAlertas("Data final anterior à data inicial", "")
            End If
        Catch Ex As Exception
            FErro(Ex, Me, "")
        End Try
    End Sub
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            If e.RowIndex >= 0 Then
                ' Rebuilds the clause from the saved search values, so changes to the controls
                ' since the search do not count.
                wWhere = String.Format(aSituacao(wSituacao), vbCrLf)
                If wTpDepositante <> 0 Then
                    wWhere += String.Format("          and DptTpDepositante={1}{0}", vbCrLf, wTpDepositante)
                End If
                If iAgrupar = 0 Then
                    ' In date grouping the row's date replaces the search's period.
                    wWhere += String.Format("          and DptDtDeposito={1}{0}", vbCrLf, FSqlDtHr(DvwResumo("data", e.RowIndex).Value, False, ""))
                Else
                    ' Narrows by depositor type, prefixo and matrícula, within the search's period.
                    wWhere += String.Format("          and DptTpDepositante={1} and isnull(DptPrefixo,0)={3} and DptMatricula={2}{0}", vbCrLf, FInteiro(DvwResumo("tipo dep", e.RowIndex).Value), FInteiro(DvwResumo("matrícula", e.RowIndex).Value), FInteiro(DvwResumo("prefixo", e.RowIndex).Value))
                    ' Date bounds come from the saved visibility flags and dates, as in the
                    ' search.
                    If DtDepositoDeVisible Then
                        wWhere += String.Format("          and DptDtDeposito>={1}{0}", vbCrLf, FSqlDtHr(wDtDepositoDe, False, ""))
                    End If
                    If DtDepositoAteVisible Then
                        wWhere += String.Format("          and DptDtDeposito<={1}{0}", vbCrLf, FSqlDtHr(wDtDepositoAte, False, ""))
                    End If
                End If
                DvwLancamentos.Visible = False
                VrSaldoRdTxt.Visible = False
                If FDvwFill(DvwDepositos, JalviRenSql.Connection, String.Format(wDepositos, vbCrLf, wWhere), "", True, False, True, "") Then
                    ' The matrícula column is hidden, and the type column too when the search
                    ' fixed the type.
                    DvwDepositos.Columns("matrícula").Visible = False
                    If wTpDepositante <> 0 Then
                        DvwDepositos.Columns("tipo dep").Visible = False
                    End If
                End If
            End If
        Catch Ex As Exception
            FErro(Ex, Me, "")
        End Try
    End Sub
    Private Sub DvwDepositos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDepositos.CellClick
        Try
            DvwLancamentos.Visible = False
            VrSaldoRdTxt.Visible = False
            If e.RowIndex >= 0 Then
                ' Entries are queried only for deposits whose lançado value is above zero;
                ' otherwise the entries grid and balance stay hidden.
                If FInteiro(DvwDepositos("lançado", e.RowIndex).Value) > 0 Then
                    ' Entries are ordered by the history table's sequence, then by posting time.
                    Dim wSelect As String = "select LdpData[data], LdpHistorico[histórico], LdpDescricao[descrição], LdpValor[valor], LdpDocumento[boleto],{0}       LdpLancadoPor[lançado por], LdpLancadoEm[lançado em], HtrTipo[tipo] from TB_LDP inner join TB_HTR on HtrHistorico=LdpHistorico{0}       where LdpDeposito={1}{0}       order by HtrSequencia, LdpLancadoEm"
                    Dim wDeposito As Integer = CInt(FInteiro(DvwDepositos("depósito", e.RowIndex).Value))
                    Dim wHistorico As Integer
                    Dim wValor As Decimal
                    wVrSaldoRd = 0
                    If FDvwFill(DvwLancamentos, JalviRenSql.Connection, String.Format(wSelect, vbCrLf, wDeposito), "", True, False, True, "") Then
                        DvwLancamentos.Columns("tipo").Visible = False
                        For Ndx As Integer = 0 To DvwLancamentos.RowCount - 1
                            wHistorico = CInt(FInteiro(DvwLancamentos("histórico", Ndx).Value))
                            wValor = Fdecimal(DvwLancamentos("valor", Ndx).Value)
                            ' The five listed history kinds add their value and every other kind
                            ' subtracts it: Dinheiro 100 plus another kind of 30 gives 70.
                            wVrSaldoRd += If({HTR.EHtr.Dinheiro, HTR.EHtr.Cheque, HTR.EHtr.Voucher, HTR.EHtr.Wappa, HTR.EHtr.DebitoNaFicha}.Contains(CType(wHistorico, HTR.EHtr)), wValor, -wValor)
                        Next
                        ' A nonzero balance is highlighted in yellow; zero keeps the normal window
                        ' color.
                        FTxtTextoCor(VrSaldoRdTxt, FdecimalMask(wVrSaldoRd, False, True, 0), If(wVrSaldoRd = 0, SystemColors.Window, Color.Yellow), True)
                    End If
                    VrSaldoRdTxt.SelectAll()
                End If
            End If
        Catch Ex As Exception
            FErro(Ex, Me, "")
        End Try
    End Sub
    Private Sub FRMDPTC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Pairs with the FFrmLoadWLS call made on load.
        FFrmSaveWLS(Me, "")
    End Sub
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
