' Runs one of three reports over the chosen company and dates, picked by two check boxes that
' exclude each other: a closing statement of receipts and payments, driver balances with
' maintenance debts, or, with neither checked, totals of TB_LDP launches grouped by history code.
' Search fills SQL templates kept in string arrays (template at index 0, filled query written to
' index 1) and passes them to FDvwFill. The default report drills down from history totals to
' daily totals to single launches. Each drill-down rebuilds its filter from the company, user,
' prefix and dates the last search left in fields, so a search must come first. In the closing
' grid, permitted users can change the document number of history-4 rows through one UPDATE.
Imports SolnoLor.Funções
Imports SolnoLor.JalviRenFuncoes

Public Class FRMLDPC1
    ''' <summary>
    ''' aEmpresaCbx is assigned the same array as aEmpresa, so anything written through one name is
    ''' seen through the other.
    ''' </summary>
    Private aEmpresaCbx() As String, wEmpresa As UInteger
    ''' <summary>
    ''' These filter values are set by the default search and read again by the drill-down handlers,
    ''' so they describe the last search, not what the inputs show now.
    ''' </summary>
    Private wUsuario As String, wPrefixo As UInteger, wDataDe As Date, wDataAte As Date, wHistorico As UInteger, wSelect As String, wWhere As String, wOrderBy As String
    Private wLdpResumo As String, wLdpLancamentos As String
    ''' <summary>
    ''' Built from the prefix in the default search; its Matricula feeds the LdpMatricula filter in
    ''' every drill-down query.
    ''' </summary>
    Private cMTR As MTR
    ''' <summary>
    ''' Set from the Yes/No question in the driver search; it decides the earliest due date of the
    ''' debts listed.
    ''' </summary>
    Private RelacionarVencimentosAnteriores As Boolean, wVencimentoInicial As String
    Private PodeConsultarFechamento As Boolean, PodeAlterarDados As Boolean

    Private Sub FRMLDPC1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Arrays are reference types, so overwriting item 0 here also changes aEmpresa, and
            ' the combo bound below shows "Empresa" as its first entry. Val of that text is 0,
            ' which the search rejects as "no company chosen".
            aEmpresaCbx = aEmpresa : aEmpresaCbx(0) = "Empresa"
            PodeConsultarFechamento = FBoolean(FPermissaoPara("FRMLDPC1-Pode consultar fechamento"))
            PodeAlterarDados = FBoolean(FPermissaoPara("FRMLDPC1-Pode alterar dados"))
            FechamentoChk.Visible = PodeConsultarFechamento
            FDvwBotaoDireitoMouse({DvwMotoristas, DvwResumo, DvwDiario, DvwLancamentos, DvwDebitos, DvwFechamento, DvwAnalitico})
            EmpresaCbx.DataSource = aEmpresa
            ' The picker still holds today's date here, so subtracting its day minus one gives the
            ' 1st of the month (on the 17th, 16 days back). The change fires DePkr_ValueChanged,
            ' which moves AtePkr to the month's last day.
            DePkr.Value = Today.Date.AddDays(-DePkr.Value.Day + 1)
            FTxtGotFocus(UsuarioTxt, "Usuário,T,0,50")
            FTxtGotFocus(PrefixoTxt, "Prefixo,I,0,9999")
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            ' The debts and closing grids take the launches grid's position and size, so whichever
            ' grid a search fills appears in the same place.
            DvwDebitos.Location = DvwLancamentos.Location : DvwDebitos.Size = DvwLancamentos.Size
            DvwFechamento.Location = DvwLancamentos.Location : DvwFechamento.Size = DvwLancamentos.Size
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Try
            ' Val reads only the leading number of the selected text, so the "Empresa" entry gives
            ' 0. Clearing every grid keeps results from another company off the screen.
            wEmpresa = Val(EmpresaCbx.SelectedItem)
            FDvwClear({DvwMotoristas, DvwResumo, DvwDiario, DvwLancamentos, DvwDebitos, DvwFechamento, DvwAnalitico})
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DePkr_ValueChanged(sender As Object, e As EventArgs) Handles DePkr.ValueChanged
        ' A start on the 1st selects the whole month: 1 March goes to 1 April, then back one day
        ' to 31 March. Any other start day makes the end equal the start, a single day.
        AtePkr.Value = If(DePkr.Value.Day = 1, DePkr.Value.AddDays(-DePkr.Value.Day + 1).AddMonths(1).AddDays(-1), DePkr.Value)
    End Sub

    Private Sub FechamentoChk_CheckedChanged(sender As Object, e As EventArgs) Handles FechamentoChk.CheckedChanged
        ' This handler and the next one keep at most one of the two report check boxes checked.
        If FechamentoChk.Checked Then MotoristasChk.Checked = False
    End Sub

    Private Sub MotoristasChk_CheckedChanged(sender As Object, e As EventArgs) Handles MotoristasChk.CheckedChanged
        If MotoristasChk.Checked Then FechamentoChk.Checked = False
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            ' Every grid is hidden first, so nothing from an earlier search or a different mode
            ' stays on screen.
            DvwMotoristas.Visible = False : DvwResumo.Visible = False : DvwDiario.Visible = False : DvwLancamentos.Visible = False : DvwAnalitico.Visible = False : DvwDebitos.Visible = False : DvwFechamento.Visible = False

            ' wEmpresa is 0 while the "Empresa" entry is selected, and all three modes stop here.
            If wEmpresa = 0 Then : FMsg("Selecione a empresa a ser pesquisada", MessageBoxIcon.Warning) : Exit Sub : End If

            If FechamentoChk.Checked Then
                MotoristasChk.Checked = False
                ' The closing report allows 365 days after the start at most: a start on the 10th
                ' allows an end up to the 10th one year on, give or take leap days.
                If AtePkr.Value.Date > DePkr.Value.Date.AddDays(365) Then : FMsg("Período máximo permitido: 1 ano", MessageBoxIcon.Warning) : Exit Sub : End If

                ' Placeholders: {0} line break, {1} company, {2} start, {3} end. The templates
                ' have no commas between declared variables, so every value but the last in a
                ' declare list is formatted with "," and the last one with "".
                aFechamento(1) = String.Format(aFechamento(0), vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlData(DePkr.Value.Date, ","), FSqlData(AtePkr.Value.Date, ","))
                FFrmWait(Me)
                If FDvwFill(Me, DvwFechamento, aFechamento) Then
                    ' The query returns null in [seq], so rows are numbered 1, 2, 3… here in the
                    ' order the query sorted them. This runs only when the fill reports success.
                    For i = 0 To DvwFechamento.Rows.Count - 1
                        DvwFechamento("seq", i).Value = i + 1
                    Next
                End If
                FFrmDefault(Me, False)
                Exit Sub
            End If

            If MotoristasChk.Checked Then
                ' TryParse leaves wPrefixo at 0 on failure, and a blank box also gives 0. The
                ' queries treat 0 or null as "every driver", so only a non-blank entry that gives
                ' 0 is rejected.
                UInteger.TryParse(Me.PrefixoTxt.Text, wPrefixo)
                If PrefixoTxt.Text <> "" And wPrefixo <= 0 Then : FMsg("Prefixo incorreto", MessageBoxIcon.Warning) : Exit Sub : End If

                If Not DePkr.Visible Or Not AtePkr.Visible Then : FMsg("Para realizar esta consulta é necessário{0}indicar a data inicial e a data final", MessageBoxIcon.Warning) : Exit Sub : End If
                ' Stops when the start date is later than the end date.
                If DePkr.Value.Date > AtePkr.Value.Date Then : FMsg("Data final tem que ser igual ou anterior à data inicial", MessageBoxIcon.Warning) : Exit Sub : End If

                RelacionarVencimentosAnteriores = FYesNo(String.Format("Relacionar débitos em aberto com{0}vencimento anterior à {1}?", vbCrLf, DePkr.Value.Date.ToShortDateString), MessageBoxDefaultButton.Button1) = DialogResult.Yes
                ' "Yes" moves the earliest due date back to 01/01/2000, so debts still open from
                ' earlier periods are listed too. "No" starts at DePkr. Day and month are both 1,
                ' so the text parses the same in either day/month order.
                wVencimentoInicial = FSqlData(If(RelacionarVencimentosAnteriores, CDate("01/01/2000"), DePkr.Value.Date), "")
                ' {4} and {5} are the day before the start and the end date as short date strings.
                ' The query uses them as the names of the two balance columns, so a search
                ' starting on the 1st names the first balance column after the last day of the
                ' previous month.
                aSelectMtr(1) = String.Format(aSelectMtr(0), vbCrLf, FSqlNumeric(wPrefixo, ",", True), FSqlData(DePkr.Value.Date, ","), FSqlData(AtePkr.Value.Date, ","), DePkr.Value.Date.AddDays(-1).ToShortDateString, AtePkr.Value.Date.ToShortDateString)
                ' Index 4 of this array, which held "Tag", now holds the title of the result.
                aSelectMtr(4) = String.Format("Saldos dos motoristas no período de {0} a {1}", DePkr.Value.Date.ToShortDateString, AtePkr.Value.Date.ToShortDateString)
                FDvwFill(Me, DvwMotoristas, aSelectMtr)
                ' {4} is the earliest due date chosen above. It is the last variable in its
                ' declare list, so it was formatted without a trailing comma.
                aSelectDbt(1) = String.Format(aSelectDbt(0), vbCrLf, FSqlNumeric(wPrefixo, ",", True), FSqlData(DePkr.Value.Date, ","), FSqlData(AtePkr.Value.Date, ","), wVencimentoInicial)
                aSelectDbt(4) = String.Format("Relação de débitos de manutenção no período de {0} a {1}", DePkr.Value.Date.ToShortDateString, AtePkr.Value.Date.ToShortDateString)
                FDvwFill(Me, DvwDebitos, aSelectDbt)
                Exit Sub
            End If

            ' Validation marks each box's Tag with "|OK" when it passes. The search stops silently
            ' if either box fails.
            STxtLostFocus(UsuarioTxt) : STxtLostFocus(PrefixoTxt)
            If Not UsuarioTxt.Tag.ToString.Contains("|OK") Then Exit Sub
            If Not PrefixoTxt.Tag.ToString.Contains("|OK") Then Exit Sub

            wUsuario = UsuarioTxt.Text : wPrefixo = FInteiro(PrefixoTxt.Text)
            cMTR = If(wPrefixo <> 0, New MTR(wPrefixo.ToString), New MTR)
            ' The two dates are swapped when the range is reversed, so wDataDe <= wDataAte. Start
            ' 20th and end 5th give the 5th to the 20th.
            wDataDe = If(DePkr.Value > AtePkr.Value, AtePkr.Value, DePkr.Value)
            wDataAte = If(AtePkr.Value < DePkr.Value, DePkr.Value, AtePkr.Value)
            ' Each optional filter ends in " and ", so the date condition always closes the
            ' clause. The date is the deposit date when the launch is linked to a TB_DPT deposit,
            ' and the launch date otherwise.
            wWhere = If(wEmpresa <> 0, String.Format("LdpEmpresa={0} and ", wEmpresa), "") + If(wUsuario <> "", String.Format("LdpLancadoPor like {0} and ", FSqlStr(String.Format("%{0}%", wUsuario), True, "")), "") + If(wPrefixo <> 0, String.Format("LdpMatricula={0} and ", cMTR.Matricula), "") + String.Format("isnull(DptDtDeposito, LdpData) between {0} and {1}", FSqlDtHr(wDataDe, False, ""), FSqlDtHr(wDataAte, False, ""))
            wOrderBy = "HtrSequencia, LdpHistorico"
            wLdpResumo = "select LdpHistorico[hist], HtrNome[descrição], count(1)[quant], sum(LdpValor)[valor], HtrSequencia[seq] from TB_LDP{0}" +
                         "       left join TB_DPT on DptDeposito=LdpDeposito{0}" +
                         "       left join TB_HTR on HtrHistorico=LdpHistorico{0}" +
                         "       where {1}{0}" +
                         "       group by HtrSequencia, LdpHistorico, HtrNome order by {2}"
            wSelect = String.Format(wLdpResumo, vbCrLf, wWhere, wOrderBy)
            ' The format string has five entries, one per selected column in select order. Adding
            ' a column to the query needs an entry at the same position.
            FDvwFill(DvwResumo, wSelect, "I║30|T║150|I║50|V║80|I║40", "Nenhum lançamento encontrado", "", True)
            ' Selecting the text lets the next value typed replace the old one.
            UsuarioTxt.SelectAll() : PrefixoTxt.SelectAll()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwFechamento_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwFechamento.CellClick
        Try
            Dim wNrDoc As Integer, nNrDoc As Integer, sNrDoc As String, nLctoLdp As Integer, nNovoNrDoc As Integer
            Dim wSort As String = ""
            ' Only permitted users can edit, and header clicks (index -1) are ignored.
            If Not PodeAlterarDados Or (e.ColumnIndex < 0) Or (e.RowIndex < 0) Then Exit Sub
            wNrDoc = FInteiro(DvwFechamento("hist", e.RowIndex).Value)
            nNrDoc = FInteiro(DvwFechamento(cNrDocNf, e.RowIndex).Value)
            ' Only the "nr doc/nf" cell of rows with history 4 can be edited. In the closing query
            ' that column holds LdpDocumento for payments to contracted parties.
            If DvwFechamento.Columns(e.ColumnIndex).Name <> cNrDocNf Or wNrDoc <> 4 Then Exit Sub
            If Not DvwFechamento.SortedColumn Is Nothing Then wSort = DvwFechamento.Columns(DvwFechamento.SortedColumn.Index).Name
            ' Editing is refused while the grid is sorted by the column being edited.
            If wSort = cNrDocNf Then : FMsg(String.Format("Para alterar o número da NF da conveniada{0}a consulta não pode estar ordenada pela coluna {1}", L, cNrDocNf.ToUpper), MessageBoxIcon.Warning) : Exit Sub : End If
            sNrDoc = nNrDoc.ToString
            ' InputBox returns "" on Cancel, which ends the edit. Any other text is asked for
            ' again until it parses as a non-negative integer.
            Do
                sNrDoc = InputBox(cNrDocNf.ToUpper, wpProjeto, sNrDoc)
                If sNrDoc = "" Then Exit Sub
            Loop Until UInteger.TryParse(sNrDoc, nNovoNrDoc)
            ' Entering the same number again runs no update.
            If nNovoNrDoc = nNrDoc Then Exit Sub
            nLctoLdp = FInteiro(DvwFechamento("lançto", e.RowIndex).Value)
            ' {1} is the launch number read from the "lançto" column, {2} the new document number.
            ' The row is written back locally below instead of reloading the grid.
            aUpdateLdp(1) = String.Format(aUpdateLdp(0), vbCrLf, FSqlNumeric(nLctoLdp, ",", True), FSqlNumeric(nNovoNrDoc, ",", True))
            FSqlExecuteScalar(aUpdateLdp(1))
            DvwFechamento(cNrDocNf, e.RowIndex).Value = nNovoNrDoc
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwMotoristas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwMotoristas.CellDoubleClick
        Try
            ' Only a double-click on the top-left corner cell (row and column -1) gets past this
            ' test. Any cell or header exits.
            If e.ColumnIndex >= 0 Or e.RowIndex >= 0 Then Exit Sub
            ' Two of the listed names are the balance columns' date names, rebuilt from the
            ' pickers. They match the grid only while the pickers still hold the dates used in the
            ' search.
            FDvwImpressao(Me, DvwMotoristas, aSelectMtr, {"sit║True", "nome|TOTAL", String.Format("{0}", DePkr.Value.Date.AddDays(-1).ToShortDateString), "créditos", "débitos", String.Format("{0}", AtePkr.Value.Date.ToShortDateString)}, 1024, 0, "R", False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwDebitos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDebitos.CellDoubleClick
        Try
            ' As with the drivers grid, only the corner cell prints. The listed names are the
            ' money columns of the debts query.
            If e.ColumnIndex >= 0 Or e.RowIndex >= 0 Then Exit Sub
            FDvwImpressao(Me, DvwDebitos, aSelectDbt, {"vr.emitido", "pendente anterior", "pendente período", "recebido anterior", "recebido período", "recebido antecip"}, 1024, 0, "R", False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellClick
        ' A click on the corner cell switches between the launches and analytic grids, but only
        ' when the grid being shown has rows. Other clicks do nothing.
        If e.ColumnIndex = -1 And e.RowIndex = -1 And DvwLancamentos.Visible And Not DvwAnalitico.Visible And DvwAnalitico.RowCount > 0 Then
            DvwLancamentos.Visible = False : DvwAnalitico.Visible = True
        ElseIf e.ColumnIndex = -1 And e.RowIndex = -1 And DvwAnalitico.Visible And Not DvwLancamentos.Visible And DvwLancamentos.RowCount > 0 Then
            DvwAnalitico.Visible = False : DvwLancamentos.Visible = True
        Else

        End If
    End Sub

    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            ' Column-header double-clicks (row -1) are ignored. Any data row gives its history
            ' code.
            If e.RowIndex < 0 Then Exit Sub
            wHistorico = FInteiro(DvwResumo("hist", e.RowIndex).Value)
            DvwDiario.Visible = False : DvwLancamentos.Visible = False : DvwAnalitico.Visible = True
            ' The same filter as the search, reusing the stored company, user, prefix and dates,
            ' narrowed to the history code clicked.
            wWhere = If(wEmpresa = 0, "", String.Format("LdpEmpresa={0} and ", wEmpresa)) +
                     If(wUsuario = "", "", String.Format("LdpLancadoPor like {0} and ", FSqlStr(String.Format("%{0}%", wUsuario), True, ""))) +
                     If(wPrefixo = 0, "", String.Format("LdpMatricula={0} and ", cMTR.Matricula)) + String.Format("isnull(DptDtDeposito, LdpData) between {0} and {1} and LdpHistorico={2}", FSqlDtHr(wDataDe, False, ""), FSqlDtHr(wDataAte, False, ""), wHistorico)
            wOrderBy = "isnull(DptDtDeposito, LdpData)"
            wLdpResumo = "select isnull(DptDtDeposito, LdpData)[data], count(1)[quant], sum(LdpValor)[valor] from TB_LDP{0}" +
                         "       left join TB_DPT on DptDeposito=LdpDeposito" +
                         "       where {1}{0}" +
                         "       group by isnull(DptDtDeposito, LdpData) order by {2}"
            wSelect = String.Format(wLdpResumo, vbCrLf, wWhere, wOrderBy)
            ' Three format entries for the three columns: date, count and sum.
            FDvwFill(DvwDiario, wSelect, "D║115|I║115|V║120", "Nenhum lançamento encontrado", "", True)
            ' When the history has launches on a single day only, that day's launches are listed
            ' at once, as if row 0 had been double-clicked.
            If DvwDiario.RowCount = 1 Then ExibirLancamentos(0, 0)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwDiario_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDiario.CellDoubleClick
        ExibirLancamentos(e.RowIndex, e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Lists single launches for the stored history code. A data row gives that row's day. The
    ''' corner cell (-1,-1) gives the whole stored period. A column header exits.
    ''' </summary>
    Private Sub ExibirLancamentos(RowIndex As Integer, ColumnIndex As Integer)
        Try
            Dim wFiltro As String
            If RowIndex < 0 Then
                If ColumnIndex >= 0 Then Exit Sub
                ' This uses FSqlData for both dates, while the search used FSqlDtHr.
                wFiltro = String.Format("isnull(DptDtDeposito, LdpData) between {0} and {1} and LdpHistorico={2}", FSqlData(wDataDe, ""), FSqlData(wDataAte, ""), wHistorico)
            Else
                ' The day comes from the "data" column of the daily grid, so this path needs
                ' DvwDiario filled by the history double-click.
                wFiltro = String.Format("isnull(DptDtDeposito, LdpData)={0} and LdpHistorico={1}", FSqlData(FData(DvwDiario("data", RowIndex).Value, False), ""), wHistorico)
            End If
            DvwLancamentos.Visible = False : DvwAnalitico.Visible = False
            wWhere = If(wEmpresa = 0, "", String.Format("LdpEmpresa={0} and ", wEmpresa)) +
                     If(wUsuario = "", "", String.Format("LdpLancadoPor like {0} and ", FSqlStr(String.Format("%{0}%", wUsuario), True, ""))) +
                     If(wPrefixo = 0, "", String.Format("LdpMatricula={0} and ", cMTR.Matricula)) + wFiltro
            wOrderBy = "LdpData, LdpLancamento"
            ' substring(' CPS', n+1, 1) turns account type 0, 1, 2, 3 into ' ', 'C', 'P', 'S' and
            ' any higher value into an empty string. A null agency check digit gives no dash,
            ' because '-'+null is null and isnull replaces it with ''.
            wLdpLancamentos = "select isnull(DptDtDeposito, LdpData)[data], LdpLancamento[lançamento], LdpDeposito[RD], LdpEmpresa[emp], LdpPrefixo[prefixo], LdpValor[valor], LdpDescricao[descrição]," + "{0}" +
                              "       LdpBanco[banco], convert(varchar(5), LdpAgencia)+isnull('-'+LdpAgenciaDv,'')[agência/dv], convert(varchar(15), LdpConta)+'-'+LdpContaDv[conta/dv]," + "{0}" +
                              "       substring(' CPS',isnull(LdpTipoConta,0)+1,1)[tipo conta], LdpCpfCnpjTitular[cpf/cnpj titular], LdpNomeTitular[titular], LdpSituacao[situação], LdpCtaConta[cta.pagto]," + "{0}" +
                              "       LdpRemessa[remessa], LdpLancadoEm[lançado em ], LdpLancadoPor[lançado por], LdpLiberadoEm[liberado em], LdpLiberadoPor[liberado por], LdpPagamento[pago em]," + "{0}" +
                              "       LdpPagoPor[pago por], LdpMatricula[matrícula], LdpContrato[contrato], isnull(MtrNome, CldNome)[nome], isnull(MtrCpfCnpj, CldCpfCnpj)[cpf/cnpj] from TB_LDP{0}" +
                              "       left join TB_DPT on DptDeposito=LdpDeposito{0}" +
                              "       left join TB_CLD on CldContrato=LdpContrato{0}" +
                              "       left join TB_MTR on MtrMatricula=LdpMatricula{0}" +
                              "       where {1} order by {2}"
            wSelect = String.Format(wLdpLancamentos, vbCrLf, wWhere, wOrderBy)
            ' 26 format entries, one for each of the 26 selected columns in order. Columns and
            ' entries must stay aligned.
            FDvwFill(DvwLancamentos, wSelect, "D|I|I|I|FD║000|V|T|FD║000|TD|TD|TC|TD|T|I|I|I|DH|T|DH|T|D|T|I|I|T|TD", "Nenhum lançamento encontrado", "", True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMLDPC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with FFrmLoadWLS in the Load handler.
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub

    Private aSelectMtr() As String = {"declare @Prefixo       int={1}{0}" +
                                      "        @PeriodoDe     date={2}{0}" +
                                      "        @PeriodoAte    date={3}{0}" +
                                      "        @SaldoAnterior date{0}" +
                                      "     -- Saldo anterior {4}{0}" +
                                      "     -- Saldo atual    {5}{0}{0}" +
                                      "set     @SaldoAnterior=DateAdd(d, -1, @PeriodoDe){0}{0}" +
                                      "select  isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrMatricula[matr], MtrNome[nome]," + "{0}" +
                                      "        case when MtrSituacao=3 and MtrDesligamento<=@PeriodoAte then 3 else 1 end[sit]," + "{0}" +
                                      "        case when MtrSituacao=3 and MtrDesligamento<=@PeriodoAte then MtrDesligamento else null end[desligado em]," + "{0}" +
                                      "        dbo.fSaldoMotorista(MtrMatricula, @SaldoAnterior)[{4}]," + "{0}" +
                                      "        dbo.fCreditosMotorista(MtrMatricula, @PeriodoDe, @PeriodoAte)[créditos]," + "{0}" +
                                      "        dbo.fDebitosMotorista(MtrMatricula, @PeriodoDe, @PeriodoAte)[débitos]," + "{0}" +
                                      "        dbo.fSaldoMotorista(MtrMatricula, @PeriodoAte)[{5}] from TB_MTR{0}" +
                                      "        where MtrMatricula in (select MtrMatricula from TB_MTR where isnull(@Prefixo,0) in (0, MtrPrefixo, MtrExPrefixo) and (MtrSituacao=1 or MtrDesligamento>=@PeriodoDe)){0}" +
                                      "        order by [sit] desc, [pref], [matr]{0}", "---", "I║#000|I|T|TC|D|V|V|V|V", "Nenhum motorista encontrado no período indicado", "Tag"}

    Private aSelectDbt() As String = {"declare @Prefixo int={1}{0}" +
                                      "        @De      date={2}{0}" +
                                      "        @Ate     date={3}{0}" +
                                      "        @Inicial date={4}{0}{0}" +
                                      "select  isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrMatricula[matr], MtrNome[nome], MtrAdmissao[admissão]," + "{0}" +
                                      "        case when MtrDesligamento>@Ate then null else MtrDesligamento end [desligamento], DbtDocumento[nr.doc]," + "{0}" +
                                      "        case when (DbtSituacao=1 or (DbtSituacao=2 and DbtPagamento>@Ate)) then 'EA' else 'PG' end [sit], DbtVencimento[vencimento], DbtVrDebito[vr.emitido]," + "{0}" +
                                      "        case when (DbtSituacao=1 or (DbtSituacao=2 and DbtPagamento>@Ate)) and DbtVencimento< @De then DbtVrDebito else null end [pendente anterior]," + "{0}" +
                                      "        case when (DbtSituacao=1 or (DbtSituacao=2 and DbtPagamento>@Ate)) and DbtVencimento>=@De then DbtVrDebito else null end [pendente período]," + "{0}" +
                                      "        case when (DbtSituacao=1 or (DbtSituacao=2 and DbtPagamento>@Ate)) then null else DbtPagamento end [recebimento]," + "{0}" +
                                      "        case when DbtSituacao=2 and DbtPagamento between @De and @Ate and DbtVencimento<@De then DbtVrPagamento else null end [recebido anterior]," + "{0}" +
                                      "        case when DbtSituacao=2 and DbtPagamento between @De and @Ate and DbtVencimento between @De and @Ate then DbtVrPagamento else null end [recebido período]," + "{0}" +
                                      "        case when DbtSituacao=2 and DbtPagamento between @De and @Ate and DbtVencimento>@Ate then DbtVrPagamento else null end [recebido antecip] from TB_DBT[D]" + "{0}" +
                                      "        left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento" + "{0}" +
                                      "        left join TB_MTR on MtrMatricula=FtmMatricula" + "{0}" +
                                      "        where isnull(@Prefixo, 0) in (0, MtrPrefixo, MtrExPrefixo) and " + "{0}" +
                                      "              ((DbtTipo=2 and DbtSituacao=1 and DbtVencimento between @Inicial and @Ate and isnull(MtrDesligamento, @Inicial)>=@Inicial) or" + "{0}" +
                                      "               (DbtTipo=2 and DbtSituacao=2 and DbtVencimento between @Inicial and @Ate and DbtPagamento>@Ate) or " + "{0}" +
                                      "               (DbtTipo=2 and DbtSituacao=2 and DbtPagamento  between @De  and @Ate))" + "{0}" +
                                      "        order by [sit], [vencimento], [recebimento], [pref], [matr], [nr.doc]", "---", "TD|I|T|D|D|TD|TC|D|V|V|V|D|V|V|V", "", "Tag"}

    ''' <summary>
    ''' Five UNION ALL branches, each giving a fixed history number or LdpHistorico: invoice
    ''' receipts (1), driver receipts (2), payments with history 201 and situation 7 split by
    ''' whether the launch has a contract (3 without, 4 with), and launches without a deposit whose
    ''' HtrTipo is 'R' (credit) or 'C'/'D' (debit). [saldo] is always 0.00 and [seq] null, and seq
    ''' is numbered in the search handler. Rows sort by date, with credits before debits.
    ''' </summary>
    Private aFechamento() As String = {"declare @Empresa int={1}{0}" +
                                       "        @DataDe  date={2}{0}" +
                                       "        @DataAte date={3}{0}" +
                                       "        @AlteradoEm datetime=SysDateTime(){0}" +
                                       " select * from{0}" +
                                       "(select DbtConta[conta], DbtCredito[data], DbtDocumento[lançto], 001[hist], 'rec.faturas'[descrição],{0}" +
                                       "        FtrNf[nr doc/nf], FtrContrato[ct/pref], JalviRen.dbo.fCpfCnnpj(CldPessoa, CldCpfCnpj)[cpf/cnpj], CldNomeFantasia[nome/empresa],{0}" +
                                       "        DbtVrPagamento[crédito], 0.00[débito], 0.00[saldo], DbtSituacao[sit], null[seq] from TB_DBT{0}" +
                                       "        left join TB_FTR on FtrEmpresa=Dbtempresa and FtrFatura=DbtDocumento{0}" +
                                       "        left join TB_CLD on CldContrato=FtrContrato{0}" +
                                       "        where DbtEmpresa=@Empresa and DbtCredito between @DataDe and @DataAte and DbtTipo=1 and DbtSituacao=2 union all{0}" +
                                       " select DbtConta[conta], DbtCredito[data], DbtDocumento[lançto], 002[hist], 'rec.motoristas'[descrição],{0}" +
                                       "        DbtDocumento[nr doc/nf], isnull(MtrPrefixo, MtrExPrefixo)[ct/pref], JalviRen.dbo.fCpfCnnpj(MtrPessoa, MtrCpfCnpj)[cpf/cnpj], MtrNome[nome/empresa],{0}" +
                                       "        DbtVrPagamento[crédito], 0.00[débito], 0.00[saldo], DbtSituacao[sit], null[seq] from TB_DBT{0}" +
                                       "        left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento{0}" +
                                       "        left join TB_MTR on MtrMatricula=FtmMatricula{0}" +
                                       "        where DbtEmpresa=@Empresa and DbtCredito between @DataDe and @DataAte and DbtTipo=2 and DbtSituacao=2 union all{0}" +
                                       " select LdpCtaConta[conta], isnull(LdpPagamento, LdpData)[data], LdpLancamento[lançto], 003[hist], 'pag.motoristas'[descrição],{0}" +
                                       "        LdpDeposito[nr doc/nf], LdpPrefixo[ct/pref], JalviRen.dbo.fCpfCnnpj(MtrPessoa, MtrCpfCnpj)[cpf/cnpj], MtrNome[nome/empresa],{0}" +
                                       "        0.00[crédito], LdpValor[débito], 0.00[saldo], LdpSituacao[sit], null[seq] from TB_LDP{0}" +
                                       "        left join TB_MTR on MtrMatricula=LdpMatricula{0}" +
                                       "        where LdpEmpresa=@Empresa and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpHistorico=201 and LdpSituacao=7 and isnull(LdpContrato, 0)=0 union all{0}" +
                                       " select LdpCtaConta[conta], isnull(LdpPagamento, LdpData)[data], LdpLancamento[lançto], 4[hist], 'pag.conveniadas'[descrição],{0}" +
                                       "        LdpDocumento[nr doc/nf], LdpContrato[ct/pref], JalviRen.dbo.fCpfCnnpj(CldPessoa, CldCpfCnpj)[cpf/cnpj], CldNomeFantasia[nome/empresa],{0}" +
                                       "        0.00[crédito], LdpValor[débito], 0.00[saldo], LdpSituacao[sit], null[seq] from TB_LDP{0}" +
                                       "        left join TB_CTA on CtaConta=LdpCtaConta{0}" +
                                       "        left join TB_CLD on CldContrato=LdpContrato{0}" +
                                       "        where LdpEmpresa=@Empresa and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpHistorico=201 and LdpSituacao=7 and LdpContrato>0 union all{0}" +
                                       " select LdpCtaConta[conta], isnull(LdpPagamento, LdpData)[data], LdpLancamento[lançto], LdpHistorico[hist], LdpDescricao[descrição], LdpDocumento[nr doc/nf],{0}" +
                                       "        isnull(isnull(LdpContrato, FtmPrefixo), LdpPrefixo)[ct/pref], JalviRen.dbo.fCpfCnnpj(isnull(PfjPessoa, MtrPessoa), isnull(PfjCpfCnpj, MtrCpfCnpj))[cpf/cnpj],{0}" +
                                       "        isnull(isnull(PfjNomeFantasia, PfjNome), MtrNome)[nome/empresa], case when HtrTipo='R' then LdpValor else 0.00 end[crédito],{0}" +
                                       "        case when HtrTipo in ('C', 'D') then LdpValor else 0.00 end[débito], 0.00[saldo], LdpSituacao[sit], null[seq] from TB_LDP{0}" +
                                       "        left join TB_CTA on CtaConta=LdpCtaConta{0}" +
                                       "        left join TB_PFJ on PfjCadastro=LdpCadastro{0}" +
                                       "        left join TB_DBT on DbtEmpresa=LdpEmpresa and DbtDocumento=LdpDocumento{0}" +
                                       "        left join TB_FTM on FtmNumero=DbtDocumento{0}" +
                                       "        left join TB_MTR on MtrMatricula=isnull(FtmMatricula, LdpMatricula){0}" +
                                       "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" +
                                       "        where LdpEmpresa=@Empresa and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and isnull(LdpDeposito, 0)=0 and HtrTipo in ('C', 'D', 'R')) [T1]{0}" +
                                       "        order by [data], [crédito] desc, [débito]{0}", "---", "I|D|I║65|I║#000|T|I|I|TD|T|V|V|V|TC|I", "Nenhum lançamento encontrado", "Tag"}

    ''' <summary>
    ''' Must match the [nr doc/nf] alias in the closing query, because the edit handler finds the
    ''' cell by this name.
    ''' </summary>
    Private cNrDocNf As String = "nr doc/nf"

    ''' <summary>
    ''' Writes a new LdpDocumento for one launch. {1} is the launch and {2} the document, and the
    ''' filled statement goes to index 1.
    ''' </summary>
    Private aUpdateLdp() As String = {"declare @Lancamento     int={1}{0}" +
                                      "        @Documento      int={2}{0}" +
                                      "        @AlteradoEm     date=SysDateTime(){0}{0}" +
                                      "update  TB_LDP set LdpDocumento=@Documento where LdpLancamento=@Lancamento", "---"}
End Class
