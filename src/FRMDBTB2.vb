' Lets the user find open debit titles (DbtSituacao=1) of one company, by document number or by
' due-date range, and record a manual settlement for the selected grid rows into a chosen account.
' Load reads permissions and settings and defaults the payment date to the previous business day.
' Choosing a company fills the account list. Pesquisar builds the WHERE clause, fills the grid and
' locks the filters. Baixar walks the selected rows, puts each row's rates into form fields and
' then calls Baixar, which works out fine, interest and difference, runs the settlement SQL and
' writes the returned status into the situação column. Sair goes back to the search state or
' closes the form.
Imports SolnoLor.Funções

Public Class FRMDBTB2
    ''' <summary>
    ''' Grid query template where {0} is the line break and {1} the WHERE body. The empty situação
    ''' column is filled later with each row's settlement status. Rows with DbtTipo=1 join the
    ''' invoice and contract tables, and rows with DbtTipo=2 join TB_FTM, TB_DDB (history 101) and
    ''' TB_MTR, so only one of contrato/prefixo and one sacado source is filled per row.
    ''' </summary>
    Private wSelectDbt As String = {"select ''[situação], DbtEmpresa[empresa], DbtDocumento[fatura], FtrContrato[contrato], FtmPrefixo[prefixo],{0}" &
            "       ltrim(str(DdbMesCompetencia))+'/'+ltrim(str(DdbAnoCompetencia))[comp], DbtVencimento[vencimento],{0}" &
            "       DbtVrDebito[vr.emitido], IsNull(DbtPagamento, DbtVencimento)[pagamento], DbtVrPagamento[vr.recebido],{0}" &
            "       DbtConta[conta], DbtTipo[tipo], IsNull(CldNome, MtrNome)[sacado], FtrPcMulta[% multa], FtrPcMora[% mora] from TB_DBT{0}" &
            "       left join TB_FTR on DbtTipo=1 and FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{0}" &
            "       left join TB_CLD on CldContrato=FtrContrato{0}" &
            "       left join TB_FTM on DbtTipo=2 and FtmNumero=DbtDocumento{0}" &
            "       left join TB_DDB on DbtTipo=2 and DdbMatricula=FtmMatricula and DdbNumero=FtmNumero and DdbHistorico=101{0}" &
            "       left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
            "       where {1}{0}" &
            "       order by DbtVencimento, DbtEmpresa, DbtDocumento"
            }(0)
    ''' <summary>
    ''' Extra condition injected into the account query of EmpresaCbx_SelectedIndexChanged; it
    ''' defaults to CtaBcoCodigo&gt;0 when the setting is empty.
    ''' </summary>
    Private wWhereContas As String
    ''' <summary>
    ''' Monthly percentages from settings, used instead of the grid's % columns when a row has tipo
    ''' 2.
    ''' </summary>
    Private wMultaMotoristas, wMoraMesMotoristas As Decimal
    Private wSelect, wWhere As String
    Private wVrTotal As Decimal
    Private wEmpresa, wDocumento, wSacadoCodigo As Integer
    Private wSacadoNome As String
    Private wVencimento As DateTime
    Private wVrDebito As Decimal
    Private wPagamento As DateTime
    Private wVrPagamento As Decimal
    Private wConta As Integer
    Private lCTA As New List(Of CTA)
    Private wTipo As Integer
    Private wObs As String
    ''' <summary>
    ''' Due date moved forward to the next business day. A payment up to this date counts as on
    ''' time.
    ''' </summary>
    Private PagamentoPrevisto As DateTime
    Private wPcMulta, wPcMora, wVrMulta, wVrMora As Decimal
    Private wDiasAtraso As Integer
    Private wVrPrevisto, wVrRecebido, wVrDiferenca, wPcDiferenca As Decimal
    Private wFormaPagamento As Integer
    Private wDbtFtrFtmBaixa As String
    ''' <summary>
    ''' Result of the manual-settlement permission check; it decides whether BaixarBtn is enabled
    ''' after a successful search.
    ''' </summary>
    Private wStatus, PodeRealizarBaixasManuais As String
    ''' <summary>
    ''' Maximum payment window in days from settings, 31 when unset; it is passed into the
    ''' validation spec of PagamentoTxt.
    ''' </summary>
    Private wPrazoMaximoParaPagamento As Integer

    Private Sub FRMDBTB2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PodeRealizarBaixasManuais = FPermissaoPara("FRMDBTB2-Realizar baixas manuais")
            wWhereContas = FStringDefault(FTexto(FOcrSelect("FRMDBTB2-Contas a serem utilizadas (where)"), 0), "CtaBcoCodigo>0")
            wPrazoMaximoParaPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTB2-prazo máximo para pagamento")), 31)
            wMultaMotoristas = Fdecimal(FOcrSelect("Motoristas: multa"))
            wMoraMesMotoristas = Fdecimal(FOcrSelect("Motoristas: mora/mês"))
            ' Default payment date: step back from yesterday until FDiaUtil accepts the day, so a
            ' Monday load lands on the previous Friday unless that day is a fixed holiday.
            wPagamento = Today.Date.AddDays(-1)
            While Not FDiaUtil(wPagamento, aFeriadosFixos)
                wPagamento = wPagamento.AddDays(-1)
            End While
            ' Both due-date pickers start on the default payment date, so a plain search lists
            ' titles due on that single day.
            VencimentoDePkr.Value = wPagamento : VencimentoAtePkr.Value = wPagamento
            FDvwBotaoDireitoMouse(Dvw)
            Dvw.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            FTxtGotFocus(DocumentoTxt, "Título,I,0,99999999")
            FTxtGotFocus(PagamentoTxt, $"Dt.pagto,DU,O,{wPrazoMaximoParaPagamento},0")
            FTxtGotFocus(VrPagamentoTxt, "Vr.pagto,N,9,2")
            FFrmLoadWLS(Me, True, True)
            ' Index 0 of aEmpresa is treated as "no company", and the selected index is used
            ' directly as the company code in every query.
            EmpresaCbx.DataSource = aEmpresa
            EmpresaCbx.SelectedIndex = 0
            Inicializar()
            ' The handler is attached only after index 0 is set, so the first selection does not
            ' load accounts; the auto-select on the next line does fire it when there is exactly
            ' one real company.
            AddHandler EmpresaCbx.SelectedIndexChanged, AddressOf EmpresaCbx_SelectedIndexChanged
            If EmpresaCbx.Items.Count = 2 Then EmpresaCbx.SelectedIndex = 1
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to the search state: grid hidden, filters and search enabled, Baixar
    ''' disabled. Focus goes to the company list if none is chosen yet, otherwise to the document
    ''' field.
    ''' </summary>
    Private Sub Inicializar()
        Dvw.Visible = False
        FTxtReadOnly({DocumentoTxt, PagamentoTxt, VrPagamentoTxt}, False, True, True, True, False)
        FTxtReadOnly({SacadoCodigoTxt, SacadoNomeTxt, VencimentoTxt, VrDebitoTxt, TotalTxt}, True, True, True, True, True)
        FTxtTextoCor(TotalTxt, "", SystemColors.Window, True)
        EmpresaCbx.Enabled = True
        VencimentoDePkr.Enabled = True : VencimentoAtePkr.Enabled = True : PesquisarBtn.Enabled = True : BaixarBtn.Enabled = False
        If EmpresaCbx.SelectedIndex = 0 Then EmpresaCbx.Focus() Else DocumentoTxt.Focus()
        AcceptButton = PesquisarBtn : CancelButton = SairBtn
    End Sub

    ''' <summary>
    ''' Reloads the account list for the chosen company. Index 0 clears the list, which keeps Baixar
    ''' blocked by its SelectedIndex&lt;=0 check.
    ''' </summary>
    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim wAst As New List(Of String)
        Try
            CtaContaCbx.DataSource = Nothing
            If EmpresaCbx.SelectedIndex > 0 Then
                ' The account filter from settings is wrapped in parentheses so any OR inside it
                ' cannot escape the CtaEmpresa condition.
                lCTA = CTA.LCtaLoad($"select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA{vbCrLf}       left join TB_EPR on EprEmpresa=CtaEmpresa{vbCrLf}       where ({wWhereContas}) and CtaEmpresa={EmpresaCbx.SelectedIndex} order by CtaConta")
                ' The "Selecione" placeholder sits at index 0, so item i corresponds to lCTA(i-1),
                ' and each text starts with the account number for Val to read later.
                wAst.Add("Selecione")
                For Each wCta As CTA In lCTA
                    wAst.Add($"{wCta.Conta}-{wCta.Nome}")
                Next
                CtaContaCbx.DataSource = wAst
                ' Exactly one real account (placeholder plus one) is chosen automatically.
                If CtaContaCbx.Items.Count = 2 Then CtaContaCbx.SelectedIndex = 1
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PagamentoTxt_Leave(sender As Object, e As EventArgs) Handles PagamentoTxt.Leave
        STxtLostFocus(PagamentoTxt)
    End Sub

    Private Sub VrPagamentoTxt_Leave(sender As Object, e As EventArgs) Handles VrPagamentoTxt.Leave
        STxtLostFocus(VrPagamentoTxt)
    End Sub

    ''' <summary>
    ''' Copies the current grid row into the detail fields and pre-fills the payment date with
    ''' wPagamento and the paid value with the emitted value, so a single-row settlement at face
    ''' value needs no typing.
    ''' </summary>
    Private Sub Dvw_CurrentCellChanged(sender As Object, e As EventArgs) Handles Dvw.CurrentCellChanged
        Dim wCell As DataGridViewCell = Dvw.CurrentCell
        Try
            DocumentoTxt.Text = "" : SacadoCodigoTxt.Text = "" : SacadoNomeTxt.Text = ""
            VencimentoTxt.Text = "" : VrDebitoTxt.Text = "" : PagamentoTxt.Text = "" : VrPagamentoTxt.Text = ""
            If Not wCell Is Nothing Then
                If wCell.RowIndex >= 0 Then
                    wDocumento = FInteiro(Dvw("fatura", wCell.RowIndex).Value)
                    wTipo = FInteiro(Dvw("tipo", wCell.RowIndex).Value)
                    DocumentoTxt.Text = wDocumento
                    ' The tipo value picks from the array: 0 gives 0, 1 gives the contract, 2
                    ' gives the prefix. Any other value throws and is reported through FErro.
                    SacadoCodigoTxt.Text = {0, FInteiro(Dvw("contrato", wCell.RowIndex).Value), FInteiro(Dvw("prefixo", wCell.RowIndex).Value)}(wTipo)
                    SacadoNomeTxt.Text = FTexto(Dvw("sacado", wCell.RowIndex).Value, 0)
                    wVencimento = Dvw("vencimento", wCell.RowIndex).Value
                    VencimentoTxt.Text = wVencimento.ToShortDateString()
                    wVrDebito = Fdecimal(Dvw("vr.emitido", wCell.RowIndex).Value)
                    VrDebitoTxt.Text = FdecimalMask(wVrDebito, True, False, 0)
                    PagamentoTxt.Text = wPagamento
                    VrPagamentoTxt.Text = VrDebitoTxt.Text
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause and fills the grid. Every branch restricts to the chosen company and
    ''' DbtSituacao=1.
    ''' </summary>
    Private Sub VerificarDocumento()
        Try
            If FTxtCorretos({DocumentoTxt}, True) Then
                If EmpresaCbx.SelectedIndex = 0 Then
                    FSemErrosAlertas("Selecione a empresa a ser pesquisada", "")
                Else
                    wEmpresa = EmpresaCbx.SelectedIndex
                    ' A typed document number takes priority over the date pickers. With no
                    ' number, the visible pickers decide the range: both gives a between, one
                    ' gives an open bound, none gives all open titles of the company.
                    If DocumentoTxt.Text = "" Then
                        If VencimentoDePkr.Visible And VencimentoAtePkr.Visible Then
                            If VencimentoAtePkr.Value >= VencimentoDePkr.Value Then
                                ' The between condition includes both ends. For example, 01/03 to
                                ' 05/03 also lists titles due on 05/03.
                                wWhere = $"DbtEmpresa={wEmpresa} and DbtVencimento between {FSqlDtHr(VencimentoDePkr.Value, False, "")} and {FSqlDtHr(VencimentoAtePkr.Value, False, "")} and DbtSituacao=1"
                            Else
                                FSemErrosAlertas("Vencimento final anterior ao inicial", "") : Exit Sub
                            End If
                        Else
                            If VencimentoDePkr.Visible Then
                                wWhere = $"DbtEmpresa={wEmpresa} and DbtVencimento>={FSqlDtHr(VencimentoDePkr.Value, False, "")} and DbtSituacao=1"
                            Else
                                If VencimentoAtePkr.Visible Then
                                    wWhere = $"DbtEmpresa={wEmpresa} and DbtVencimento<={FSqlDtHr(VencimentoAtePkr.Value, False, "")} and DbtSituacao=1"
                                Else
                                    wWhere = $"DbtEmpresa={wEmpresa} and DbtSituacao=1"
                                End If
                            End If
                        End If
                    Else
                        wDocumento = DocumentoTxt.Text
                        wWhere = $"DbtEmpresa={wEmpresa} and DbtDocumento={wDocumento} and DbtSituacao=1"
                    End If
                    ' Fills {0} with vbCrLf and {1} with the WHERE clause built above.
                    wSelect = String.Format(wSelectDbt, vbCrLf, wWhere)
                    If FDvwFill(Dvw, JalviRenSql.Connection, wSelect, "Nenhum título encontrado", True, False, True, "") Then
                        ' Totals the emitted values of the listed rows; for example, 3 rows of
                        ' 100.00 show "Total: 3 / 300,00" in the mask's format.
                        wVrTotal = 0
                        For wRw As Integer = 0 To Dvw.RowCount - 1
                            wVrTotal += Fdecimal(Dvw("vr.emitido", wRw).Value)
                        Next
                        TotalTxt.Text = $"Total: {Dvw.RowCount} / {FdecimalMask(wVrTotal, True, True, 0)}"
                        ' Filters stay locked while results are shown, so the grid always matches
                        ' wEmpresa; Inicializar unlocks them.
                        VencimentoDePkr.Enabled = False : VencimentoAtePkr.Enabled = False
                        EmpresaCbx.Enabled = False : FTxtReadOnly(DocumentoTxt, True, False, True, True, True)
                        PesquisarBtn.Enabled = False : BaixarBtn.Enabled = PodeRealizarBaixasManuais
                        AcceptButton = BaixarBtn
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clicking either label hides or shows its picker, which switches VerificarDocumento between a
    ''' range, an open bound or no date filter.
    ''' </summary>
    Private Sub VencimentoDeLbl_Click(sender As Object, e As EventArgs) Handles VencimentoDeLbl.Click
        VencimentoDePkr.Visible = Not VencimentoDePkr.Visible
    End Sub

    Private Sub VencimentoAteLbl_Click(sender As Object, e As EventArgs) Handles VencimentoAteLbl.Click
        VencimentoAtePkr.Visible = Not VencimentoAtePkr.Visible
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            VerificarDocumento()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Settles every selected row not yet processed, using the shared payment date and account, and
    ''' counts successes and failures for the final message.
    ''' </summary>
    Private Sub BaixarBtn_Click(sender As Object, e As EventArgs) Handles BaixarBtn.Click
        Dim wSelectedRows As Integer = Dvw.SelectedRows.Count
        Dim wBaixados, wErros As Integer
        Try
            wBaixados = 0 : wErros = 0
            ' With several rows there is no single paid value, so the field is cleared and left
            ' out of validation; each row is then paid at its emitted value.
            If wSelectedRows > 1 Then
                VrPagamentoTxt.Text = "" : Me.Refresh()
            End If
            If FTxtCorretos(If(wSelectedRows = 1, {DocumentoTxt, PagamentoTxt, VrPagamentoTxt}, {DocumentoTxt, PagamentoTxt}), True) Then
                wPagamento = PagamentoTxt.Text
                ' The payment date must be a business day, even though the field's own validation
                ' has already run.
                If Not FDiaUtil(wPagamento, aFeriadosFixos) Then
                    FSemErrosAlertas(wPagamento.ToShortDateString & "Recebimento em dia não útil", "") : Exit Sub
                End If
                ' Index 0 is the "Selecione" placeholder, so a real account is required.
                If CtaContaCbx.SelectedIndex <= 0 Then
                    FMsg("Indique em qual conta foi realizado o crédito", MessageBoxIcon.Exclamation) : Exit Sub
                End If
                If wSelectedRows = 1 Then
                    If FYesNo("Confirma a baixa deste título?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
                Else
                    If FYesNo($"Confirma a baixa dos {wSelectedRows} títulos selecionados?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
                End If
                FFrmWait(Me)
                For Each wDvwSelectedRow As DataGridViewRow In Dvw.SelectedRows
                    ' Rows whose situação is already filled were processed in an earlier click and
                    ' are skipped, so a repeated click does not settle them twice.
                    If FTexto(Dvw("situação", wDvwSelectedRow.Index).Value, 0) = "" Then
                        ' Val reads the leading number of the "conta-nome" item, so "123-Banco"
                        ' gives 123.
                        wConta = Val(CtaContaCbx.SelectedItem)
                        wEmpresa = EmpresaCbx.SelectedIndex
                        wDocumento = FInteiro(Dvw("fatura", wDvwSelectedRow.Index).Value)
                        ' The type comes from the grid's tipo column and decides which
                        ' fine and interest rates apply below.
                        wTipo = FInteiro(Dvw("tipo", wDvwSelectedRow.Index).Value)
                        wVencimento = Dvw("vencimento", wDvwSelectedRow.Index).Value
                        wVrDebito = Fdecimal(Dvw("vr.emitido", wDvwSelectedRow.Index).Value)
                        wPagamento = PagamentoTxt.Text
                        ' One selected row uses the typed value; several rows use the row's own
                        ' emitted value.
                        wVrPagamento = If(wSelectedRows = 1, VrPagamentoTxt.Text, Fdecimal(Dvw("vr.emitido", wDvwSelectedRow.Index).Value))
                        If wTipo = 1 Then
                            wPcMulta = Fdecimal(Dvw("% multa", wDvwSelectedRow.Index).Value) / 100
                            ' The % columns hold monthly rates: multa is turned into a fraction,
                            ' and mora into a daily fraction over a 30-day month. For example, 1%
                            ' a month gives 0.01/30 per day.
                            wPcMora = Fdecimal(Dvw("% mora", wDvwSelectedRow.Index).Value) / 30 / 100
                        ElseIf wTipo = 2 Then
                            wPcMulta = wMultaMotoristas / 100
                            wPcMora = wMoraMesMotoristas / 30 / 100
                        End If
                        ' Baixar returns the scalar text from the settlement SQL, or an empty
                        ' string if it failed; the text is shown as the row's status.
                        Dvw("situação", wDvwSelectedRow.Index).Value = Baixar(wEmpresa, wTipo, wDocumento, wVencimento, wVrDebito, wPagamento, wVrPagamento)
                        ' Only "OK" counts as success and copies the settlement values into the
                        ' row; any other text counts as an error.
                        If FTexto(Dvw("situação", wDvwSelectedRow.Index).Value, 0) = "OK" Then
                            Dvw("pagamento", wDvwSelectedRow.Index).Value = wPagamento : Dvw("vr.recebido", wDvwSelectedRow.Index).Value = wVrPagamento
                            Dvw("conta", wDvwSelectedRow.Index).Value = wConta
                            wBaixados += 1
                        Else
                            wErros += 1
                        End If
                        FTxtTextoCor(TotalTxt, $"Processando {wBaixados}/{wSelectedRows}", Color.Yellow, True)
                    End If
                Next
                FFrmDefault(Me, False)
                If wErros = 0 Then
                    ' The form resets only when there were no errors and every listed row was
                    ' selected; otherwise the grid stays so the statuses can be read.
                    If wSelectedRows = Dvw.RowCount Then Inicializar()
                Else
                    FTxtTextoCor(TotalTxt, $"Erro{If(wErros = 1, "", "s")}: {wErros} título{If(wErros = 1, "", "s")}", Color.Tomato, True)
                    FSemErrosAlertas($"Houve erro ao tentar baixar {wErros} título{If(wErros = 1, "", "s")}", "")
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads wPcMulta, wPcMora and wConta from form fields and sets wObs, so the caller must set the rates
    ''' for this row before each call.
    ''' </summary>
    Private Function Baixar(wEmpresa As Integer, wTipo As Integer, wDocumento As Integer, wVencimento As DateTime, wVrDebito As Decimal, wPagamento As DateTime, wVrPagamento As Decimal) As String
        ' Stays empty if anything throws, which the caller counts as an error.
        Dim wRetorno As String = ""
        Try
            PagamentoPrevisto = wVencimento
            wVrPrevisto = wVrDebito : wVrMulta = 0 : wVrMora = 0 : wDiasAtraso = 0
            ' A due date on a weekend or fixed holiday rolls forward, so paying on the next
            ' business day is not charged.
            While Not FDiaUtil(PagamentoPrevisto, aFeriadosFixos)
                PagamentoPrevisto = PagamentoPrevisto.AddDays(1)
            End While
            If wPagamento > PagamentoPrevisto Then
                ' Days late are counted from the original due date, not the rolled one. For
                ' example, due Saturday 01 and paid Tuesday 04 counts 3 days.
                wDiasAtraso = wPagamento.Subtract(wVencimento).TotalDays
                ' Example: debit 1000.00 with a 2% fine gives 20.00. The daily rate 0.01/30 times
                ' 1000 gives 0.33, times 5 days gives 1.65, for an expected total of 1021.65.
                wVrMulta = FRound(wVrDebito * wPcMulta, 2)
                wVrMora = FRound(FRound(wVrDebito * wPcMora, 2) * wDiasAtraso, 2)
            End If
            wVrPrevisto = FRound(wVrPrevisto + wVrMulta + wVrMora, 2)
            wVrRecebido = FRound(wVrPagamento, 2)
            ' Difference is received minus expected. With the example above and 1000.00 received,
            ' this gives -21.65; zero expected forces zero, which also avoids dividing by zero on
            ' the next line.
            wVrDiferenca = If(wVrPrevisto = 0, 0, FRound(wVrRecebido - wVrPrevisto, 2))
            ' Continuing the example: -21.65*100/1021.65 rounds to -2.12.
            wPcDiferenca = If(wVrDiferenca = 0, 0, FRound((wVrDiferenca * 100) / wVrPrevisto, 2))
            ' The note is written only when there is a difference. It says MENOR or MAIOR, the
            ' signed percentage and the absolute amount.
            wObs = If(wVrDiferenca = 0, "", $"Recebido A {If(wVrDiferenca < 0, "MENOR", "MAIOR")} {wPcDiferenca}% {FdecimalMask(Math.Abs(wVrDiferenca), True, True, 0)}")

            ' Every settlement from this form is recorded with payment form 3.
            wFormaPagamento = 3
            ' The template's {0} is the line break and the remaining placeholders take the
            ' formatted values in order; the payment date is supplied twice and the user's login
            ' is stored with the settlement.
            wDbtFtrFtmBaixa = String.Format(
                DBT.FDbtFtrFtmBaixa(),
                vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wTipo, ",", True), FSqlNumeric(wConta, ",", True), FSqlNumeric(wDocumento, ",", True),
                FSqlDtHr(wPagamento, False, ","), FSqlDtHr(wPagamento, False, ","), FSqlNumeric(wVrPagamento, ",", True), FSqlNumeric(wFormaPagamento, ",", True),
                FSqlNumeric(wDiasAtraso, ",", True), FSqlNumeric(wVrDiferenca, ",", True), FSqlNumeric(wPcDiferenca, ",", True), FSqlStr(wObs, True, ","),
                FSqlStr(wpLogin, True, ","), FSqlNumeric(0, ",", True), FSqlStr("", True, ",")
            )

            wRetorno = FTexto(FSqlExecuteScalar(wDbtFtrFtmBaixa), 0)
        Catch ex As Exception
            ' The error is reported per title, and the loop in BaixarBtn_Click carries on with the
            ' next row.
            FErro(ex, Me, "")
        End Try
        Return wRetorno
    End Function

    ''' <summary>
    ''' Saves the form's window settings, which FFrmLoadWLS restores on load.
    ''' </summary>
    Private Sub FRMDBTB2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' With results shown, Sair returns to the search state; a second click closes the form.
        If Dvw.Visible Then
            Inicializar()
        Else
            Me.Close()
        End If
    End Sub
End Class
