' Builds a driver search from the prefix, company, table and period controls, lists the matching
' drivers in DvwMotoristas, and writes per-driver monthly and on-time values into TB_CDB.
' Pesquisar parses the prefix box into a WHERE fragment and passes it to FPesquisar. FPesquisar
' checks the due date, appends the company, table and period filters, formats wMtrSelect and fills
' the grid. Moving the current cell reloads DvwLancamentos for that prefix and totals its group M
' entries. AtualizarLancamentosBtn calls FAtualizarCdb for each checked row, which reports failure
' through wErroCdb, and then calls Pesquisar again to refresh the grid.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports JalviRenComponentes

Partial Public Class FRMDBTI1
    Inherits Form

    ''' <summary>
    ''' Cleared before each checked row's two FAtualizarCdb calls and set by either call's Catch, so
    ''' a row counts as updated only when both writes succeed.
    ''' </summary>
    Private wErroCdb As Boolean

    'wPesquisado - Onde está sendo usado
    '1=Lançar mensalidade
    '2=Gerar débitos avulsos

    Private Sub Pesquisar()
        Try
            ' With neither the avulso group nor the competence picker visible, no mode is
            ' selected, so the search stops before any filter is built.
            If Not DebitoAvulsoGbx.Visible And Not CompetenciaPkr.Visible Then
                FMsg("Indique o mês/ano de competência", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            wExecutar = FOcrSelect("FRMDBTI1-Executar ao clicar em pesquisar") : FSqlExecuteScalar(wExecutar)

            ' In avulso mode Enter saves the avulso values; otherwise it runs the search again.
            AcceptButton = If(DebitoAvulsoGbx.Visible, GravarValoresAvulsosBtn, PesquisarBtn)
            PrefixosTxt.SelectAll()
            PrefixosIncorretos = ""
            wExcetoPrefixos = ""
            wPrefixos = ""
            wWhere = ""
            ' In monthly mode only rows with M.PrmValor>0 are listed; avulso mode applies no such
            ' limit.
            wWhereParcerias = If(DebitoAvulsoGbx.Visible, "", " and M.PrmValor>0")

            If PrefixosTxt.Text <> "" Then
                ' Tokens are comma-separated: "I-F" is a range, "xN" excludes N, and a bare N
                ' includes N. For "10-20, x15, 30" the result is " and (MtrPrefixo between 10 and
                ' 20 or MtrPrefixo in (30)) and MtrPrefixo not in (15)".
                aPrefixos = PrefixosTxt.Text.Split(",")
                For x As Integer = 0 To aPrefixos.Length - 1
                    aPrefixos(x) = aPrefixos(x).Trim
                    If aPrefixos(x).Contains("-") Then
                        aPrefixosIF = aPrefixos(x).Split("-")

                        ' And binds tighter than Or, so each And pair is tested as a unit. Or does
                        ' not short-circuit, so both TryParse calls always run. A token such as
                        ' "50-" fails because the empty second part does not parse.
                        If aPrefixosIF.Length <> 2 _
                           Or Not UShort.TryParse(aPrefixosIF(0), wPrefixoI) _
                           Or Not UShort.TryParse(aPrefixosIF(1), wPrefixoF) _
                           Or wPrefixoI = 0 And wPrefixoF = 0 _
                           Or wPrefixoF <> 0 And wPrefixoF < wPrefixoI _
                           Or wPrefixoF > 9999 Then
                            PrefixosIncorretos &= If(PrefixosIncorretos = "", "Prefixos incorretos: ", " ") & aPrefixos(x).Trim
                        Else
                            ' An end of 0 means open-ended, so "50-0" becomes between 50 and 9999.
                            wPrefixoF = If(wPrefixoF <> 0, wPrefixoF, 9999)
                            wWhere &= If(wWhere = "", " and (", " or ") & String.Format("MtrPrefixo between {0} and {1}",
                                                                                        wPrefixoI,
                                                                                        wPrefixoF)
                        End If
                    Else
                        If aPrefixos(x).ToLower.StartsWith("x") Then
                            ' A failed TryParse leaves wPrefixo at 0, so non-numeric text after
                            ' the x is caught by the zero test below.
                            UShort.TryParse(aPrefixos(x).Substring(1), wPrefixo)
                            If wPrefixo = 0 Or wPrefixo > 9999 Then
                                PrefixosIncorretos &= If(PrefixosIncorretos = "", "Prefixos incorretos: ", " ") & aPrefixos(x).Trim
                            Else
                                wExcetoPrefixos &= If(wExcetoPrefixos = "", "", ", ") & wPrefixo
                            End If
                        Else
                            ' A failed parse here also gives 0 and is reported as incorrect.
                            UShort.TryParse(aPrefixos(x), wPrefixo)
                            If wPrefixo = 0 Or wPrefixo > 9999 Then
                                PrefixosIncorretos &= If(PrefixosIncorretos = "", "Prefixos incorretos: ", " ") & aPrefixos(x).Trim
                            Else
                                wPrefixos &= If(wPrefixos = "", "", ", ") & wPrefixo
                            End If
                        End If
                    End If
                Next

                ' Any bad token aborts the whole search and shows every rejected token in yellow,
                ' so no partial filter is ever run.
                If PrefixosIncorretos <> "" Then
                    FTxtTextoCor(StatusTxt, PrefixosIncorretos, Color.Yellow)
                    Exit Sub
                ElseIf wPrefixos <> "" Then
                    wWhere &= If(wWhere = "", " and (", " or ") & String.Format("MtrPrefixo in ({0})", wPrefixos)
                End If

                ' Closes the parenthesis opened by the first range or by the inclusion list, so
                ' all included prefixes are ORed as one group and the exclusions are ANDed after
                ' it.
                If wWhere <> "" Then wWhere &= ")"

                If wExcetoPrefixos <> "" Then
                    wWhere &= String.Format(" and MtrPrefixo not in ({0})", wExcetoPrefixos)
                End If
            End If

            ' With an empty prefix box, wWhere stays "", and FPesquisar then runs only if a period
            ' box is checked.
            FPesquisar(wWhere)
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub FPesquisar(wWhere As String)
        Dim wWhereEmp As String = ""
        Dim wWhereTab As String = ""
        Dim wWhereQue As String = ""
        Dim wPrefixosAGerar As Integer = 0

        Try
            If VenctoMensalidadePkr.Value < CDate("01/01/2014") Then
                FMsg("O vencimento deve ser a partir de 01/01/2014", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Both sides are "yyyyMM" strings, which sort like the months they name, so the limit
            ' works by month. For example, 15 Mar 2024 plus 183 days is 14 Sep 2024, or "202409".
            ' A due date in October 2024 ("202410") is therefore refused.
            If Format(VenctoMensalidadePkr.Value.Date, "yyyyMM") > Format(Today.AddDays(183), "yyyyMM") Then
                FSemErrosAlertas(VenctoMensalidadePkr.Value.Date.ToShortDateString &
                                 "{0}{0}A VENCER: mais de 180 dias")
                Exit Sub
            End If
            ' The same month-level comparison, looking back 123 days.
            If Format(VenctoMensalidadePkr.Value.Date, "yyyyMM") < Format(Today.AddDays(-123), "yyyyMM") Then
                FSemErrosAlertas(VenctoMensalidadePkr.Value.Date.ToShortDateString &
                                 "{0}{0}VENCIDO: mais de 120 dias")
                Exit Sub
            End If
            ' A due date in an earlier month but inside the window needs confirmation, and a False
            ' return from FSemErrosAlertas cancels the search.
            If Format(VenctoMensalidadePkr.Value.Date, "yyyyMM") < Format(Today.Date, "yyyyMM") Then
                If Not FSemErrosAlertas("", String.Format("Gerar título(s) vencido(s): {1}{0}",
                                                           vbCrLf,
                                                           Format(VenctoMensalidadePkr.Value.Date, "MM/yyyy"))) Then
                    Exit Sub
                End If
            End If

            ' Without a prefix filter and without any period checkbox, nothing is searched and the
            ' status is left unchanged.
            If MensalChk.Checked Or QuinzenalChk.Checked Or SemanalChk.Checked Or wWhere <> "" Then
                ' Uses the codes listed above: 2 for avulso debits and 1 for monthly fees.
                wPesquisadoPara = If(GerarDebitosAvulsosRdb.Checked, 2, 1)
                wTabela = TabelaMensalidadeCbx.SelectedIndex

                ' Index 0 means no company filter; isnull turns a null company into 0 so that it
                ' can still be compared.
                If EmpresaCbx.SelectedIndex > 0 Then wWhereEmp = String.Format(" and isnull(MtrEmpresa, 0)={0}",
                                                                                wEmpresa)
                If TabelaMensalidadeCbx.SelectedIndex > 0 Then wWhereTab = String.Format(" and isnull(MtrTabelaMensalidade, 0)={0}",
                                                                                         wTabela)

                ' Checking Mensal and Semanal gives "1 3 ", then "1 3" after Trim, then "1, 3" for
                ' the in list.
                wWhereQue = ((If(MensalChk.Checked, "1 ", "") & If(QuinzenalChk.Checked, "2 ", "") & If(SemanalChk.Checked, "3 ", "")).Trim.Replace(" ", ", "))
                If wWhereQue <> "" Then wWhereQue = String.Format(" and isnull(MtrPeriodoMensalidade, 0) in ({0})",
                                                                  wWhereQue)

                ErrosTxt.Visible = False
                DvwLancamentos.Visible = False

                GerarCompetencia = CompetenciaPkr.Value.Date
                wWhere &= String.Format("{0}{1}{2}", wWhereEmp, wWhereTab, wWhereQue)
                ' Placeholder {0} is the line break, {1} the due date, {2} the mode code, {3} the
                ' competence, {4} the partnership filter and {5} the assembled WHERE text.
                wSelect = String.Format(wMtrSelect, vbCrLf,
                                        Funções.FSqlData(VenctoMensalidadePkr.Value.Date, ","),
                                        Funções.FSqlNumeric(wPesquisadoPara, ","),
                                        Funções.FSqlData(GerarCompetencia, ","),
                                        wWhereParcerias,
                                        wWhere)
                FTxtTextoCor(StatusTxt, "Pesquisando...", Color.Yellow)
                If FDvwFill(DvwMotoristas, JalviRenSql.Connection, wSelect, "", True, True) Then

                    For x As Integer = 0 To DvwMotoristas.Rows.Count - 1
                        ' Only rows whose "gerado" text is exactly "N" are counted as still to
                        ' generate.
                        wPrefixosAGerar += If(FTexto(DvwMotoristas("gerado", x).Value) <> "N", 0, 1)
                    Next

                    FTxtTextoCor(StatusTxt, String.Format("Motoristas encontrados: {0} / Gerar: {1}", DvwMotoristas.Rows.Count, wPrefixosAGerar), Color.LightGreen)
                Else
                    FTxtTextoCor(StatusTxt, "Nenhum motorista encontrado", Color.Tomato)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub DvwMotoristas_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwMotoristas.CurrentCellChanged
        Dim Cell As DataGridViewCell
        Dim wPrefixo As Integer

        ' {1} becomes @Prefixo. The query lists the TB_CDB entries of that prefix's drivers whose
        ' MtrSituacao is not 3, ordered by history.
        wCdbSelect = "declare @Prefixo smallint={1}{0}" &
                     "select MtrPrefixo[prefixo], CdbHistorico[histórico], HtrTipo[tipo], HtrGrupo[grupo], HtrNome+IsNull(' '+CdbDescricao,'')[descrição],{0}" &
                     "       CdbDias[dias], CdbValor[valor], CdbParcela[parcela], CdbParcelas[total] from tb_cdb{0}" &
                     "inner join tb_mtr on MtrMatricula=CdbMatricula inner join tb_htr on HtrHistorico=CdbHistorico{0}" &
                     "where MtrPrefixo=@Prefixo and MtrSituacao<>3 order by [histórico]{0}"

        ' Reset so that the total below starts from zero for each newly selected cell.
        wVrMensalidade = Nothing

        Try
            Cell = DvwMotoristas.CurrentCell

            If Cell Is Nothing Then Exit Sub
            ' Header cells have a negative row index; leaving here keeps the previous entries grid
            ' unchanged.
            If Cell.RowIndex < 0 Then Exit Sub

            wPrefixo = FInteiro(DvwMotoristas("prefixo", Cell.RowIndex).Value)
            FDvwFill(DvwLancamentos, JalviRenSql.Connection, String.Format(wCdbSelect, vbCrLf, wPrefixo), "", True, False)

            If DvwLancamentos.RowCount > 0 Then
                For x As Integer = 0 To DvwLancamentos.RowCount - 1
                    ' Only group M rows enter the total. Tipo R or G adds, and any other tipo is
                    ' negated in the grid cell itself before summing, so the displayed sign
                    ' matches the total. For example, R 100 plus D 20 gives 80.
                    If DvwLancamentos("grupo", x).Value.ToString.ToUpper = "M" Then
                        Somar = {"R", "G"}.Contains(DvwLancamentos("tipo", x).Value.ToString.ToUpper)
                        DvwLancamentos("valor", x).Value *= If(Somar, 1, -1)
                        wVrMensalidade += Fdecimal(DvwLancamentos("valor", x).Value)
                    End If
                Next
            End If
            FTxtTextoCor(LancamentosTxt, "Lançamentos no motorista / Valor mensalidade R$ " & Format(wVrMensalidade, "###,##0.00"), Color.Black)
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub TodosBtn_Click(sender As Object, e As EventArgs) Handles TodosBtn.Click
        Todos()
    End Sub

    Private Sub Todos()
        If DvwMotoristas.RowCount = 0 Then Exit Sub
        ' Every row is set to the inverse of the first row's checkbox, so one button both checks
        ' all and clears all.
        FDvwCheckBoxSet(DvwMotoristas, Not DvwMotoristas("_CheckBox", 0).Value)
    End Sub

    Private Sub AtualizarLancamentosBtn_Click(sender As Object, e As EventArgs) Handles AtualizarLancamentosBtn.Click
        wQtTotal = 0
        Try
            FFrmWait(Me)

            StatusTxt.Visible = False
            Pgb.Maximum = DvwMotoristas.RowCount
            Pgb.Visible = True

            ' The bar's maximum is the total row count.
            For x As Integer = 0 To DvwMotoristas.RowCount - 1
                ' The bar counts only checked rows updated without error against the total row
                ' count, so it can stop short of full.
                Pgb.Value = wQtTotal
                If FBoolean(DvwMotoristas("_CheckBox", x).Value) Then
                    wMatricula = FInteiro(DvwMotoristas("matrícula", x).Value)
                    wPcDesconto = 1 - CDbl(Fdecimal(DvwMotoristas("% desc", x).Value) / 100)
                    wVrMensalidade = FRound(Fdecimal(DvwMotoristas("vr.mensal", x).Value), 2)
                    wVrPgtoEmDia = FRound(Fdecimal(DvwMotoristas("vr.desc", x).Value), 2)

                    wErroCdb = False
                    ' History 101 receives the monthly value and 421 the on-time value, each with
                    ' 30 days and parcela/parcelas 0.
                    FAtualizarCdb(wMatricula, 101, 30, 0, 0, wVrMensalidade)
                    FAtualizarCdb(wMatricula, 421, 30, 0, 0, wVrPgtoEmDia)

                    If Not wErroCdb Then wQtTotal += 1
                End If
            Next

            Pgb.Visible = False
            StatusTxt.Visible = True
            FFrmDefault(Me)

            If wQtTotal = 0 Then
                FTxtTextoCor(StatusTxt, "Nenhum prefixo atualizado", Color.Tomato)
            Else
                FTxtTextoCor(StatusTxt, String.Format("{0} prefixo{1} atualizado{1}", wQtTotal, If(wQtTotal = 1, "", "s")), Color.LightGreen)
                ' Pesquisar re-reads the form controls, so the grid refreshes with the values just
                ' written only when at least one row succeeded.
                Pesquisar()
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub FAtualizarCdb(wMatricula As Integer, wHistorico As Integer, wDias As Integer, wParcela As Integer, wParcelas As Integer, wValor As Decimal)
        ' Replace semantics: the batch deletes the row for this matrícula and histórico, then
        ' inserts a new one only when @Valor>0. A zero or negative value therefore just removes
        ' the entry.
        Dim wExecutar As String = "declare @Matricula int={1}{0}" &
                                  "declare @Historico smallint={2}{0}" &
                                  "declare @Dias tinyint={3}{0}" &
                                  "declare @Parcela tinyint={4}{0}" &
                                  "declare @Parcelas tinyint={5}{0}" &
                                  "declare @Valor decimal(9,2)={6}{0}" &
                                  "declare @DtHrAlt datetime=SysDateTime(){0}" &
                                  "declare @UsuarioAlt varchar(50)={7}{0}{0}" &
                                  "delete from TB_CDB where CdbMatricula=@Matricula and CdbHistorico=@Historico{0}{0}" &
                                  "if @Valor>0{0}" &
                                  "    insert into TB_CDB (CdbMatricula, CdbHistorico, CdbDias, CdbParcela, CdbParcelas, CdbValor, CdbDtHrAlt, CdbUsuarioAlt) values{0}" &
                                  "                       (@Matricula, @Historico, @Dias, @Parcela, @Parcelas, @Valor, @DtHrAlt, @UsuarioAlt){0}"

        Try
            ' {0} is the line break, {1} to {6} are the numeric arguments in order, and {7} is the
            ' login for CdbUsuarioAlt.
            wExecutar = String.Format(wExecutar, vbCrLf,
                                      FSqlNumeric(wMatricula, ""),
                                      FSqlNumeric(wHistorico, ""),
                                      FSqlNumeric(wDias, ""),
                                      FSqlNumeric(wParcela, ""),
                                      FSqlNumeric(wParcelas, ""),
                                      FSqlNumeric(wValor, ""),
                                      FSqlStr(wpLogin, True, ""))
            Using wComando As New SqlCommand(wExecutar, JalviRenSql.Connection)
                wComando.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Tells AtualizarLancamentosBtn_Click not to count this row; the loop continues with
            ' the next row.
            wErroCdb = True
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub DvwPrecos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPrecos.CellDoubleClick
        SelecionaHistorico()
    End Sub

    Private Sub SelecionaHistorico()
        Dim Cell As DataGridViewCell = DvwPrecos.CurrentCell

        Try
            If Cell Is Nothing OrElse DirectCast(Cell, DataGridViewCell).RowIndex < 0 Then Exit Sub

            GerarDebitosAvulsosRdb.Checked = True
            ' Switches the form to avulso mode before filling its fields.
            If Not DebitoAvulsoGbx.Visible Then AvulsoMensal()

            ' The fields are filled before the group check, so a history outside group A still
            ' appears in the combo and value boxes; the user is then warned.
            GerarEmpresa = Val(DvwPrecos("empresa", Cell.RowIndex).Value.ToString)
            GerarHistorico = Val(DvwPrecos("histórico", Cell.RowIndex).Value.ToString)
            GerarGrupo = DvwPrecos("grupo", Cell.RowIndex).Value.ToString
            GerarValor = Fdecimal(DvwPrecos("valor", Cell.RowIndex).Value)
            HistoricoCbx.Text = FTexto(DvwPrecos("histórico", Cell.RowIndex).Value, 0)
            ValorAvulsoTxt.Text = Format(GerarValor, "###,##0.00")

            If GerarGrupo <> "A" Then
                FSemErrosAlertas("Selecione históricos do grupo A (débitos avulsos)")
                Exit Sub
            End If

        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub HistoricoCbx_LostFocus(sender As Object, e As EventArgs) Handles HistoricoCbx.LostFocus
        HistoricoValido()
    End Sub

    Private Function HistoricoValido() As Boolean
        ' The "Selecione" seed becomes item 0 after the split, so real matches start at index 1.
        Dim wHistoricos As String = "Selecione"

        lHistoricos.Clear()
        eListaHtr = True

        Try
            ' The appended comma, together with a loop ending at Count-2, skips the last piece.
            ' For example, "101,421" splits to {"101","421",""} and parses two numbers. Any
            ' non-numeric piece clears eListaHtr.
            aHistoricos = String.Concat(HistoricoCbx.Text, ",").Split(",")
            For x As Integer = 0 To aHistoricos.Count - 2
                If UInteger.TryParse(aHistoricos(x), wHistorico) Then
                    lHistoricos.Add(wHistorico)
                Else
                    eListaHtr = False
                End If
            Next

            ' When the text is not a pure number list, the combo items from index 1 are searched
            ' by case-insensitive substring, and Val keeps each match's leading number.
            If Not eListaHtr And HistoricoCbx.Items.Count > 1 Then
                lHistoricos.Clear()
                For x As Integer = 1 To HistoricoCbx.Items.Count - 1
                    If HistoricoCbx.Items(x).ToLower.Contains(HistoricoCbx.Text.ToLower) Then
                        wHistoricos &= "║" & HistoricoCbx.Items(x)
                        lHistoricos.Add(Val(HistoricoCbx.Items(x)))
                    End If
                Next

                ' With exactly one match, the list shrinks to the placeholder and that item, the
                ' item is selected, and the function returns True. Otherwise the list shows the
                ' placeholder with all matches and focus returns to the combo.
                If lHistoricos.Count = 1 Then
                    HistoricoCbx.DataSource = wHistoricos.Split("║")
                    HistoricoCbx.Text = wHistoricos.Split("║")(1)
                    Return True
                Else
                    HistoricoCbx.DataSource = wHistoricos.Split("║")
                    HistoricoCbx.Text = HistoricoCbx.Items(0)
                    HistoricoCbx.Focus()
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try

        ' A valid numeric list also ends here with False, and its parsed numbers stay in
        ' lHistoricos.
        Return False
    End Function

    Private Sub GravarValoresAvulsosBtn_Click(sender As Object, e As EventArgs) Handles GravarValoresAvulsosBtn.Click
        Try

        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
End Class
