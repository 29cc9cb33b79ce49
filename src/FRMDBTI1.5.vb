' Generates standalone debit slips for the drivers ticked in the search grid, prints them, and
' resets the search whenever a date that drives it changes. The generate handler first checks the
' account, search state, history code and typed fields. It then creates one FTM, one DBT and one
' DDB record per selected driver and appends each new slip number to the BoletosGeradosSw file.
' The print handler reads that file back as a number filter and then recreates it. wPesquisadoPara
' must equal 2 before generation is allowed, and the date handlers set it back to 0. GerarParcela
' and wVencimento1aParcela carry an installment series from one click to the next.
Option Explicit On
Imports System.IO

Partial Public Class FRMDBTI1
    Inherits System.Windows.Forms.Form

    Private Sub GerarDebitosAvulsosBtn_Click(sender As Object, e As EventArgs) Handles GerarDebitosAvulsosBtn.Click
        Try
            Dim wMsg As String
            Dim wDate As Date

            If cCTA.Conta = 0 Then
                FMsg("Selecione a conta", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' While the prefix field still has focus, the click runs the search instead of
            ' generating anything.
            If PrefixosTxt.Focused Then
                Pesquisar()
                Exit Sub
            End If
            ' Generation needs a completed search. The competence and due-date pickers reset
            ' wPesquisadoPara to 0, which forces a new search after either one changes.
            If wPesquisadoPara <> 2 Then
                FMsg("Pesquise os prefixos para os quais quer gerar débitos avulsos", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not HistoricoValido() Then
                Exit Sub
            End If
            ' Val reads only the leading number of the combo text, so an entry that starts with a
            ' code and is followed by a description gives just the code.
            cHTR = New HTR(CInt(Val(HistoricoCbx.Text)))
            If cHTR.StatusLeitura = 0 Then
                Exit Sub
            End If

            GerarHistorico = cHTR.Historico

            wMsg = ""
            ' Zero here means no competence was typed. The debit line then falls back to the due
            ' date's month and year.
            GerarMesCompetencia = 0
            GerarAnoCompetencia = 0

            wVencimento = VencimentoAvulsoPkr.Value.Date
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then
                Exit Sub
            End If
            If Not FTxtCorretos(New TextBox() {DiasAvulsosTxt, ValorAvulsoTxt, ParcelaAvulsaTxt, CompetenciaAvulsaTxt, DescricaoAvulsaTxt}, True) Then
                Exit Sub
            End If
            ' Each problem adds a message ending in a {0} placeholder. All problems are collected
            ' and then shown together by FSemErrosAlertas, which decides whether the handler
            ' continues.
            If wVencimento < Today.Date.AddDays(-180) Then
                wMsg &= "Vencido há mais de 180 dias{0}"
            End If
            If wVencimento > Today.Date.AddDays(1130) Then
                wMsg &= "Prazo máximo 36 meses{0}"
            End If
            ' A blank field is allowed. TryParse then leaves GerarDias at 0.
            If Not UInteger.TryParse(DiasAvulsosTxt.Text, GerarDias) And DiasAvulsosTxt.Text <> "" Then
                wMsg &= "Dias incorretos{0}"
            End If
            If Not Decimal.TryParse(ValorAvulsoTxt.Text, GerarValor) Or GerarValor <= 0 Then
                wMsg &= "Valor incorreto{0}"
            End If
            ' "3/10" gives parcel 3. A blank field gives 0/0 and counts as a single,
            ' non-installment debit.
            If Not UInteger.TryParse(ParcelaAvulsaTxt.Text.Split("/"c)(0), GerarParcela) And ParcelaAvulsaTxt.Text <> "" Then
                wMsg &= "Número de parcela incorreto{0}"
            End If
            ' Appending "/" makes sure index 1 exists. "3" becomes "3/", whose empty second part
            ' fails, so a parcel number without a total is rejected. "3/10/" yields 10.
            If Not UInteger.TryParse((ParcelaAvulsaTxt.Text & "/").Split("/"c)(1), GerarParcelas) And ParcelaAvulsaTxt.Text <> "" Then
                wMsg &= "Total de parcelas incorreto{0}"
            End If
            ' And binds tighter than Or, so this rejects a parcel above the total (e.g. 4/3) or
            ' parcel 0 with a positive total (0/3). The case 0/0 passes.
            If GerarParcela > GerarParcelas Or GerarParcela = 0 And GerarParcelas > 0 Then
                wMsg &= "Número de parcela incorreto{0}"
            End If
            ' The typed month/year is prefixed with day 1 and parsed with the current culture.
            ' When parsing fails, wDate is left at its minimum value, so the checks below also
            ' fire.
            If Not Date.TryParse("1/" & CompetenciaAvulsaTxt.Text, wDate) And CompetenciaAvulsaTxt.Text <> "" Then
                wMsg &= "Mês/ano competência incorreto{0}"
            End If
            If CompetenciaAvulsaTxt.Text <> "" Then
                GerarMesCompetencia = wDate.Month
                GerarAnoCompetencia = wDate.Year
                ' The months are compared as year*12+month. A competence 24 months back passes and
                ' 25 months back is rejected.
                If (Today.Date.Year * 12 + Today.Date.Month) - (wDate.Year * 12 + wDate.Month) > 24 Then
                    wMsg &= "Mês/ano competência no máximo 24 meses passados{0}"
                End If
                If wDate > Today.Date.AddDays(180) Then
                    wMsg &= "Mês/ano competência no máximo 6 meses{0}"
                End If
            End If

            DiasTxt.Text = DiasAvulsosTxt.Text

            wMatriculas = ""
            GerarEmpresa = 0
            wQtTotal = 0
            ' Every row is checked for company, not just the ticked ones. The first non-zero
            ' company sets GerarEmpresa, and a different one stops the scan.
            For wIndex As Integer = 0 To DvwMotoristas.RowCount - 1
                If GerarEmpresa = 0 Then GerarEmpresa = CInt(FInteiro(DvwMotoristas.Item("empresa", wIndex).Value))
                If FInteiro(DvwMotoristas.Item("empresa", wIndex).Value) <> GerarEmpresa Then
                    wMsg &= "Só podem ser gerados débitos de uma empresa de cada vez{0}"
                    Exit For
                End If
                If FBoolean(DvwMotoristas.Item("_CheckBox", wIndex).Value) Then
                    wQtTotal += 1
                    ' Every 20th number after the first is preceded by ",{0}" plus indentation.
                    ' The {0} later becomes a line break when the SQL is built, which keeps long
                    ' IN lists readable.
                    wMatriculas &= If(wQtTotal = 1, "", If(wQtTotal Mod 20 = 1, ",{0}       ", ", ")) & FInteiro(DvwMotoristas.Item("matrícula", wIndex).Value)
                End If
            Next
            If wQtTotal = 0 Then
                wMsg &= "Selecione ao menos um motorista{0}"
            End If
            If cCTA.StatusLeitura = 0 Then
                wMsg &= "É necessário selecionar a empresa para definir a conta a ser utilizada{0}"
            End If
            If Not FSemErrosAlertas(wMsg, "") Then Exit Sub

            ' Confirmation is only asked when more than one slip will be generated.
            If wQtTotal > 1 Then
                If FYesNo(String.Format("Gerar {0} boleto(s) na conta {1} com vencimento para {2}?", wQtTotal, cCTA.BcoContaEdc, wVencimento.ToShortDateString), MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' Subtracting the day number gives the last day of the previous month, and day 1 plus
            ' one month gives the next month. This avoids clamping on days 29–31. A due date in
            ' January gives previous month 12 of the prior year.
            wMesAnoAnterior = FMonth(wVencimento.AddDays(-wVencimento.Day)) & "/" & wVencimento.AddDays(-wVencimento.Day).Year.ToString
            wMesAnoAtual = FMonth(wVencimento) & "/" & wVencimento.Year.ToString
            wMesAnoPosterior = FMonth(wVencimento.AddDays(-wVencimento.Day + 1).AddMonths(1)) & "/" & wVencimento.AddDays(-wVencimento.Day + 1).AddMonths(1).Year.ToString
            wAnoAnterior = If(wVencimento.Month <> 1, wVencimento.Year, wVencimento.Year - 1)
            wMesAnterior = If(wVencimento.Month <> 1, wVencimento.Month - 1, 12)
            wAnoPosterior = If(wVencimento.Month <> 12, wVencimento.Year, wVencimento.Year + 1)
            wMesPosterior = If(wVencimento.Month <> 12, wVencimento.Month + 1, 1)

            DvwMotoristas.Visible = False
            ErrosTxt.Visible = True
            ErrosTxt.Text = ""
            MatriculaAnterior = 0
            lBoletosBancariosMotoristas.Clear()
            wQtErros = 0
            wVrTotal = 0
            ' The inner join to TB_PRM needs a parameter row for the driver's company and this
            ' history. Drivers without one produce no row and are silently left out. Rows come
            ' back ordered by prefix.
            wSelect =
                $"declare @Historico int={GerarHistorico}{vbCrLf}" &
                $"select * from TB_MTR{vbCrLf}" &
                $"       inner join TB_HTR on HtrHistorico=@Historico{vbCrLf}" &
                $"       inner join TB_PRM on PrmEmpresa=MtrEmpresa and PrmHistorico=@Historico{vbCrLf}" &
                $"       where MtrMatricula in ({String.Format(wMatriculas, vbCrLf)}){vbCrLf}" &
                $"       order by MtrPrefixo{vbCrLf}"
            If Not FDvwFill(DvwLancamentos, JalviRenSql.Connection, wSelect, "Não foi gerado nenhum boleto", False, False, True, "") Then Exit Sub
            FFrmWait(Me)
            StatusTxt.Visible = False
            Pgb.Value = 0
            Pgb.Maximum = 100
            Pgb.Visible = True
            ' Value is set to 0 before Maximum changes, so Value stays within range.
            Pgb.Maximum = DvwLancamentos.RowCount
            For wIndex As Integer = 0 To DvwLancamentos.RowCount - 1
                Pgb.Value = wIndex
                wMatricula = CInt(FInteiro(DvwLancamentos.Item("MtrMatricula", wIndex).Value))
                wHistorico = CInt(FInteiro(DvwLancamentos.Item("HtrHistorico", wIndex).Value))
                wTipo = FTexto(DvwLancamentos.Item("HtrTipo", wIndex).Value, 0)
                ' Each driver is re-read. When it is not found, the row is logged in ErrosTxt,
                ' counted as an error and skipped without creating any record.
                cMTR = New MTR(wMatricula)
                If cMTR.StatusLeitura = 0 Then
                    ErrosTxt.Text &= $"Matrícula não encontrada: {wMatricula}{vbCrLf}"
                    ErrosTxt.Refresh()
                    wQtErros += 1
                    Continue For
                End If
                ' Slip numbers lie between 40000000 and 49999999 and end in the driver's prefix as
                ' their last four digits. The next number is the highest existing one plus 10000,
                ' or 40010000+prefix when none exists. For prefix 123, 40050123 leads to 40060123,
                ' and no history gives 40010123.
                wSelect =
                    $"declare @Prefixo int={cMTR.Prefixo},{vbCrLf}" &
                    $"        @Numero  int{vbCrLf}" &
                    $"select top 1 @Numero=FtmNumero+10000 from TB_FTM where FtmNumero%10000=@Prefixo and FtmNumero between 40000000 and 49999999 order by FtmNumero desc{vbCrLf}" &
                    $"set @Numero=IsNull(@Numero,40010000+@Prefixo){vbCrLf}" &
                    $"select @Numero[Numero]"
                wNumero = CInt(FSqlExecuteScalar(wSelect, JalviRenSql.Connection))
                cFTM = New FTM(wNumero)
                ' If a slip with the computed number can already be read, the row is reported and
                ' skipped, so no DBT or DDB record is created for it.
                If cFTM.StatusLeitura = 1 Then
                    ErrosTxt.Text &= $"Já existia boleto para {wVencimento.ToShortDateString} do prefixo {cMTR.Prefixo}{vbCrLf}"
                    ErrosTxt.Refresh()
                    wQtErros += 1
                    Continue For
                End If

                cFTM.Numero = wNumero
                cFTM.Matricula = cMTR.Matricula
                cFTM.Empresa = cMTR.Empresa
                cFTM.Prefixo = cMTR.Prefixo
                cFTM.TipoUnidade = cMTR.TipoUnidade
                cFTM.Admissao = cMTR.Admissao
                cFTM.Desligamento = cMTR.Desligamento
                cFTM.BarraMatricula = cMTR.BarraMatricula
                ' Monthly-fee fields are zeroed because this slip carries only the standalone
                ' debit.
                cFTM.VenctoMensalidade = 0
                cFTM.DescMensalidade = 0
                cFTM.Situacao = 1
                cFTM.PeriodoMensalidade = cMTR.PeriodoMensalidade
                cFTM.UsuarioAlt = wpLogin
                cFTM.Incluir()

                ' The DBT entry points at the new slip number as both document and slip. Due and
                ' payment dates are both the chosen due date, and the bank reference comes from
                ' FNossoNumero using the selected account's bank data.
                cDBT = New DBT With {
                    .Empresa = cMTR.Empresa,
                    .Tipo = 2,
                    .Conta = cCTA.Conta,
                    .Documento = cFTM.Numero,
                    .Vencimento = wVencimento,
                    .Pagamento = wVencimento,
                    .CtaConta = cCTA.Conta,
                    .NumBoleto = cFTM.Numero,
                    .NossoNumero = FNossoNumero(cCTA.BcoCodigo, cCTA.Agencia, cCTA.BcoConta, cCTA.Carteira, cFTM.Numero, cCTA.Cobranca),
                    .Situacao = 1,
                    .UsuarioAlt = wpLogin
                }
                cDBT.Incluir()

                cDDB = New DDB With {
                    .Matricula = cMTR.Matricula,
                    .Numero = wNumero,
                    .Historico = wHistorico,
                    .Parcela = GerarParcela,
                    .Parcelas = GerarParcelas,
                    .Valor = GerarValor,
                    .Descricao = (FTexto(DvwLancamentos.Item("HtrDescricao", wIndex).Value, 0) & " " & DescricaoAvulsaTxt.Text).Trim,
                    .MesCompetencia = If(GerarMesCompetencia <> 0, GerarMesCompetencia, wVencimento.Month),
                    .AnoCompetencia = If(GerarAnoCompetencia <> 0, GerarAnoCompetencia, wVencimento.Year),
                    .UsuarioAlt = wpLogin,
                    .DescPagtoEmDia = False
                }
                cDDB.Incluir()

                ' Each number is written with a leading comma. The print handler strips the first
                ' character to build the IN list.
                BoletosGeradosSw.Write($", {wNumero}")
                BoletosGeradosQt += 1
                wVrTotal += cDDB.Valor
            Next
        Catch xErr As Exception
            FErro(xErr, Me, "")
            Exit Sub
        End Try

        ' Restoring the form runs separately from generation, so the summary is still shown when
        ' the loop has already finished.
        Try
            FFrmDefault(Me, False)
            Pgb.Visible = False
            StatusTxt.Visible = True
            DvwLancamentos.Visible = False
            If ErrosTxt.Text = "" Then
                ErrosTxt.Visible = False
                DvwMotoristas.Visible = True
            Else
                ErrosTxt.Text &= $"{vbCrLf}{wQtErros} lançamento(s) com erro{vbCrLf}"
            End If
            ' The generated count is the fetched row count minus the errors. The status turns
            ' yellow when anything was logged.
            FTxtTextoCor(StatusTxt, String.Format("{0} boleto(s) gerado(s) / R$ {1}{2}", DvwLancamentos.RowCount - wQtErros, Format(wVrTotal, "###,###,##0.00"), If(ErrosTxt.Text <> "", " (com erro)", "")), If(ErrosTxt.Text <> "", Color.Yellow, Color.LightGreen), True)
            If BoletosGeradosQt = 0 Then
                FSemErrosAlertas("Não foi gerado nenhum boleto", "")
            Else
                ' The installment only advances when the series is not finished and no row failed.
                ' A failed run keeps the same parcel so it can be repeated.
                If GerarParcela > 0 And GerarParcela < GerarParcelas And ErrosTxt.Text = "" Then
                    If AvancarMesChk.Checked Then
                        ' The first installment's due date is stored so later months can return to
                        ' month-end. This matters after AddMonths clamps a day, such as the 31st
                        ' becoming the 30th.
                        If GerarParcela = 1 Then
                            wVencimento1aParcela = VencimentoAvulsoPkr.Value.Date
                        End If
                        GerarParcela += 1
                        ParcelaAvulsaTxt.Text = GerarParcela & "/" & GerarParcelas
                        VencimentoAvulsoPkr.Value = wVencimento.AddMonths(1)
                        If wVencimento1aParcela = Nothing Then
                            ' Without a stored first date, the current due date decides whether to
                            ' snap. If it was the last day of its month, the new date moves to the
                            ' last day of its month.
                            If wVencimento.Day = DateTime.DaysInMonth(wVencimento.Year, wVencimento.Month) Then
                                VencimentoAvulsoPkr.Value = VencimentoAvulsoPkr.Value.AddDays(0 - VencimentoAvulsoPkr.Value.Day).AddDays(DateTime.DaysInMonth(VencimentoAvulsoPkr.Value.Year, VencimentoAvulsoPkr.Value.Month))
                            End If
                        Else
                            If wVencimento1aParcela.Day = DateTime.DaysInMonth(wVencimento1aParcela.Year, wVencimento1aParcela.Month) Then
                                ' Day 0 of the new month plus its length gives its last day. So a
                                ' series begun on the 31st returns to the 31st after passing
                                ' through a 30-day month.
                                VencimentoAvulsoPkr.Value = VencimentoAvulsoPkr.Value.AddDays(0 - VencimentoAvulsoPkr.Value.Day).AddDays(DateTime.DaysInMonth(VencimentoAvulsoPkr.Value.Year, VencimentoAvulsoPkr.Value.Month))
                            End If
                        End If
                        VencimentoAvulsoPkr.Focus()
                    End If
                Else
                    ImprimirBoletosBtn.Enabled = True
                    ' A finished series, including a single 0/0 debit, clears the prefixes and
                    ' restores the first installment's due date. It then resets the parcel to 1 of
                    ' the same total for the next series.
                    If GerarParcela >= GerarParcelas Then
                        PrefixosAvulsosTxt.Text = ""
                        PrefixosTxt.Text = ""
                        If AvancarMesChk.Checked And GerarParcelas > 0 And wVencimento1aParcela <> Nothing Then VencimentoAvulsoPkr.Value = wVencimento1aParcela
                        wVencimento1aParcela = Nothing
                        If GerarParcela > 0 Then
                            GerarParcela = 1
                            ParcelaAvulsaTxt.Text = GerarParcela & "/" & GerarParcelas
                        End If
                    End If
                End If
            End If
        Catch xErr As Exception
            FErro(xErr, Me, "")
        End Try
        ' This runs even when the summary block raised an error, so the form always leaves its
        ' wait state here.
        FFrmDefault(Me, False)
    End Sub

    Private Sub ImprimirBoletosBtn_Click(sender As Object, e As EventArgs) Handles ImprimirBoletosBtn.Click
        Try
            ' The writer is closed first so that everything written is on disk before the file is
            ' read.
            BoletosGeradosSw.Close()
            ' For content such as ", 40010123, 40020123", dropping the first character leaves a
            ' valid list of numbers.
            wWhere = $" and FtmNumero in ({File.ReadAllText(BoletosGeradosArquivo).Substring(1)})"
            wOrderBy = " order by FtmPrefixo, FtmNumero"
            FFrmWait(Me)
            FRMDBTC1.FSolicitarImpressao(wWhere, wOrderBy, False, Nothing)
            FFrmDefault(Me, False)
            Try
                ' When the file cannot be deleted, the writer is reopened in append mode and the
                ' print button stays enabled. The same numbers can then be printed again.
                File.Delete(BoletosGeradosArquivo)
            Catch xErr As Exception
                FMsg($"Não foi possível acessar o arquivo{L}{L}{BoletosGeradosArquivo}", MessageBoxIcon.Exclamation)
                BoletosGeradosSw_Append()
                Exit Sub
            End Try
            If Not BoletosGeradosSw_Append() Then
                Exit Sub
            End If
            ' The print button stays disabled until a later generation enables it again.
            ImprimirBoletosBtn.Enabled = False
        Catch xErr As Exception
            FErro(xErr, Me, "")
        End Try
    End Sub

    Private Sub PrefixosAvulsosTxt_Leave(sender As Object, e As EventArgs) Handles PrefixosAvulsosTxt.Leave
        Try
            ' Leaving the standalone-prefix field copies its text into the main prefix field and
            ' searches, but only while the field is enabled.
            If PrefixosAvulsosTxt.Enabled Then
                PrefixosTxt.Text = PrefixosAvulsosTxt.Text
                Pesquisar()
            End If
        Catch xErr As Exception
            FErro(xErr, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each click shows or hides the period range pickers together, and the label is yellow while
    ''' they are visible.
    ''' </summary>
    Private Sub PeriodoDeLbl_Click(sender As Object, e As EventArgs) Handles PeriodoDeLbl.Click
        PeriodoDePkr.Visible = Not PeriodoDePkr.Visible
        PeriodoAteLbl.Visible = Not PeriodoAteLbl.Visible
        PeriodoAtePkr.Visible = Not PeriodoAtePkr.Visible
        PeriodoDeLbl.BackColor = If(PeriodoDePkr.Visible, Color.Yellow, SystemColors.Control)
    End Sub

    Private Sub CompetenciaLbl_Click(sender As Object, e As EventArgs) Handles CompetenciaLbl.Click
        If Not CompetenciaPkr.Visible Then
            CompetenciaPkr.Visible = True
        End If
    End Sub

    Private Sub CompetenciaPkr_ValueChanged(sender As Object, e As EventArgs) Handles CompetenciaPkr.ValueChanged
        ' Changing the competence invalidates the last search and hides both grids, so generation
        ' must be preceded by a new search.
        wPesquisadoPara = 0
        DvwLancamentos.Visible = False
        DvwMotoristas.Visible = False
    End Sub

    Private Sub VenctoMensalidadePkr_ValueChanged(sender As Object, e As EventArgs) Handles VenctoMensalidadePkr.ValueChanged
        CompetenciaPkr.Visible = False
        ' Assigning the due date to the competence picker raises its ValueChanged event when the
        ' value differs. That repeats the same reset.
        CompetenciaPkr.Value = VenctoMensalidadePkr.Value
        wPesquisadoPara = 0
        DvwLancamentos.Visible = False
        DvwMotoristas.Visible = False
    End Sub

End Class
