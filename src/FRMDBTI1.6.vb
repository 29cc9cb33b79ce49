' Generates monthly charge documents for the drivers checked in DvwMotoristas, and switches the
' form between its monthly and one-off debit panels. Generation validates the form inputs,
' collects the checked matrículas, and re-reads their pending charges from TB_CDB into
' DvwLancamentos through a SQL query. For each matrícula it then creates one FTM and one DBT
' record, plus one DDB record per charge line. Generation only runs when wPesquisadoPara equals
' GerarMensalidades. Each generated number is written to BoletosGeradosSw, which the closing
' handler closes.
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Public Class FRMDBTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records what the current grid search was made for; GerarMensalidadesBtn_Click refuses to run
    ''' unless it is GerarMensalidades.
    ''' </summary>
    Enum EPesquisadoPara As Byte
        NaoPesquisado = 0
        GerarMensalidades = 1
        GerarDebitosAvulsos = 2
    End Enum
    Public Enum EResumir
        Empresa = 1
        VenctoMensalidade = 2
    End Enum

    ''' <summary>
    ''' Runs in three stages: validation and selection from DvwMotoristas, a value check against
    ''' DvwLancamentos, then record creation with progress shown in Pgb. Failures inside a matrícula
    ''' are written to ErrosTxt instead of aborting the whole run.
    ''' </summary>
    Private Sub GerarMensalidadesBtn_Click(sender As Object, e As EventArgs) Handles GerarMensalidadesBtn.Click
        Dim wErrado As String = ""
        Dim wValor As Decimal
        Dim wMontante As Decimal
        ' Stays -1 until the first eligible row is found; it is only read when exactly one row
        ' qualifies.
        Dim wPrimeiroI As Integer = -1
        Dim wErro As String = ""
        ' Numbers of the FTM records created in this run; used afterwards to mark grid rows and to
        ' count boletos.
        Dim wBoleto As New List(Of Integer)
        Dim wBuffer As String

        Dim Ok As Boolean
        Dim wdias As Integer
        Dim wproporcional As Decimal
        Try
            If wPesquisadoPara <> EPesquisadoPara.GerarMensalidades Then
                FMsg("Pesquise os prefixos para os quais quer gerar mensalidades", MessageBoxIcon.Warning)
                Exit Sub
            End If
            If wEmpresa = 0 Then
                FMsg("Selecione a empresa", MessageBoxIcon.Warning)
                Exit Sub
            End If
            If cCTA.Conta = 0 Then
                FMsg("Selecione a conta", MessageBoxIcon.Warning)
                Exit Sub
            End If
            If PeriodoDePkr.Visible And PeriodoAtePkr.Value < PeriodoDePkr.Value Then
                FMsg(String.Format("A data final do período ({1}) não pode{0}ser anterior a data inicial ({2})", vbCrLf, PeriodoAtePkr.Value.ToShortDateString, PeriodoDePkr.Value.ToShortDateString), MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' DiasTxt holds either a day count or a fixed amount, told apart by the comma decimal
            ' separator: "15" sets wdias to 15, while "120,50" sets wproporcional to 120.50.
            If DiasTxt.Text <> "" Then
                wproporcional = 0
                wdias = 0
                '
                If DiasTxt.Text.Contains(",") Then
                    If Not Decimal.TryParse(DiasTxt.Text, wproporcional) Or wproporcional <= 0 Or wproporcional > 9999.99 Then
                        wErro = "Valor incorreto{0}(mínimo R$ 0,01 / máximo R$ 9.999,99"
                    ElseIf (wproporcional.ToString & ",").Split(",")(1).Length > 2 Then
                        wErro = "O valor só pode ter duas casas decimais"
                    End If
                Else
                    If Not UInteger.TryParse(DiasTxt.Text, wdias) Or wdias <= 0 Or wdias > 90 Then
                        wErro = "Número de dias incorreto{0}(mínimo 1 / máximo 90)"
                    End If
                End If
                If wErro <> "" Then
                    FMsg(wErro, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' Writes the parsed value back in normalised form, so "007" becomes "7" and "5,5"
                ' becomes "5,50".
                If wdias > 0 Then
                    DiasTxt.Text = Format(wdias, "##")
                Else
                    DiasTxt.Text = Format(wproporcional, "#,##0.00")
                End If
            End If
            '
            wQtTotal = 0
            wMatriculas = ""
            ' A row qualifies when it is checked and its "gerado" column starts with "N". Its
            ' monthly and discount values must also match the "L" columns, or its prefixo is
            ' listed as outdated.
            For i As Integer = 0 To DvwMotoristas.RowCount - 1
                If FBoolean(DvwMotoristas.Item("_CheckBox", i).Value) And FTexto(DvwMotoristas.Item("gerado", i).Value, 0) = "N" Then
                    wMontante = Fdecimal(DvwMotoristas.Item("vr.mensal", i).Value)
                    wValor = Fdecimal(DvwMotoristas.Item("vr.desc", i).Value)
                    If wMontante = Fdecimal(DvwMotoristas.Item("vr.mensal L", i).Value) And wValor = Fdecimal(DvwMotoristas.Item("vr.desc L", i).Value) Then
                        wQtTotal += 1
                        If wQtTotal = 1 Then
                            wPrimeiroI = i
                        End If
                        ' Builds a comma-separated matrícula list. Every 20th entry after the
                        ' first, e.g. the 21st, is preceded by ",{0}" and spaces, and the "{0}" is
                        ' turned into a line break when the SQL is built.
                        wMatriculas &= If(wQtTotal = 1, "", If(wQtTotal Mod 20 = 1, ",{0}       ", ", ")) & FInteiro(DvwMotoristas.Item("matrícula", i).Value)
                    Else
                        wErrado &= If(wErrado = "", "Prefixos com valores desatualizados{0}{0}", ", ") & FInteiro(DvwMotoristas.Item("prefixo", i).Value)
                    End If
                End If
            Next
            ' Any outdated prefixo stops generation before anything is written.
            If Not FSemErrosAlertas(wErrado, "") Then Exit Sub
            If wQtTotal = 0 Then
                MessageBox.Show("Não há boletos a serem gerados", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' With a single selection, the grid is searched again for just that prefixo and
            ' empresa. The due date is saved first and restored afterwards, and wQtTotal becomes
            ' the refreshed grid's row count.
            If wQtTotal = 1 Then
                Dim wPrefixo As Integer  = DvwMotoristas.Item("prefixo", wPrimeiroI).Value.ToString
                Dim wVencimento As Date = VenctoMensalidadePkr.Value
                EmpresaCbx.SelectedIndex = FInteiro(DvwMotoristas.Item("empresa", wPrimeiroI).Value)
                PrefixosTxt.Text = wPrefixo
                VenctoMensalidadePkr.Value = wVencimento
                Call Pesquisar()
                wPrimeiroI = 0
                wQtTotal = DvwMotoristas.RowCount
                If DvwMotoristas.RowCount = 0 Then Exit Sub
            End If
            ' A proportional day count or fixed amount is only accepted when a single driver is
            ' being billed.
            If (wdias > 0 Or wproporcional > 0) And wQtTotal > 1 Then
                FSemErrosAlertas("Só é permitido gerar débito proporcional para 1 motorista de cada vez", "")
                Exit Sub
            End If
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            ' The confirmation is skipped only when both the count and the grid hold one entry.
            If wQtTotal > 1 Or DvwMotoristas.Rows.Count > 1 Then
                If MessageBox.Show(String.Format("Gerar {0} boleto(s)?", wQtTotal), wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If
            FFrmWait(Me)
            StatusTxt.Visible = False
            Pgb.Value = 0
            Pgb.Maximum = 100
            Pgb.Visible = True
            ' Placeholders: {0} is a line break, {1} the competence date, {2} the matrícula list.
            ' The query keeps group 'M' charges with no existing FTM for the computed number and a
            ' discount below 100. vr.devido is PrmValor / 2^(period-1) * (1 - discount/100), e.g.
            ' 200 with period 2 and 10% gives 90.00.
            wCdbSelect = "declare @Competencia date={1}{0}select  MtrPrefixo, CdbMatricula, CdbHistorico, HtrTipo, HtrDescricao+IsNull(' '+CdbDescricao,'')[descrição], CdbDias, CdbValor,{0}        CdbParcela, CdbParcelas, dbo.fFtmNumero(MtrPrefixo, MtrPeriodoMensalidade, @Competencia)[DbtDocumento], FtmNumero,{0}        cast(isnull(PrmValor,0.00)/power(2,(MtrPeriodoMensalidade-1))*(1.00-isnull(MtrDescMensalidade,0.00)/100) as numeric(12,2))[vr.devido] from TB_CDB{0}        left join TB_MTR on MtrMatricula=CdbMatricula{0}        left join TB_HTR on HtrHistorico=CdbHistorico{0}        left join TB_FTM on FtmNumero=dbo.fFtmNumero(MtrPrefixo, MtrPeriodoMensalidade, @Competencia){0}        left join TB_PRM on PrmEmpresa=MtrEmpresa and PrmTabela=MtrTabelaMensalidade and PrmTipoUnidade=MtrTipoUnidade and PrmHistorico=CdbHistorico{0}        where isnull(MtrDescMensalidade,0.00)<100 and FtmNumero is null and HtrGrupo='M' and CdbMatricula in{0}       ({2}){0}        order by MtrPrefixo, CdbHistorico"
            wSelect = String.Format(wCdbSelect, vbCrLf, FSqlData(GerarCompetencia, ""), wMatriculas.Replace("{0}", vbCrLf))
            If Not FDvwFill(DvwLancamentos, wSelect, "", "Não há boletos a serem gerados", "", True) Then Exit Try
            wErrado = ""
            ' Each line's CdbValor must equal vr.devido. Prefixos are wrapped in pipes so that 12
            ' is not found inside 123, and the pipes are stripped before display.
            For i As Integer = 0 To DvwLancamentos.Rows.Count - 1
                If Fdecimal(DvwLancamentos.Item("CdbValor", i).Value) <> Fdecimal(DvwLancamentos.Item("vr.devido", i).Value) Then
                    wBuffer = String.Format("|{0}|", FInteiro(DvwLancamentos.Item("MtrPrefixo", i).Value))
                    If Not wErrado.Contains(wBuffer) Then wErrado &= If(wErrado = "", "Prefixos com valores desatualizados{0}{0}", ", ") & wBuffer
                End If
            Next
            If Not FSemErrosAlertas(wErrado.Replace("|", ""), "") Then Exit Try
            ' Only the textbox is cleared; the parsed wdias and wproporcional still drive the
            ' calculation below.
            DiasTxt.Text = ""
            DvwMotoristas.Visible = False
            ErrosTxt.Visible = True
            ErrosTxt.Text = ""
            MatriculaAnterior = 0
            '
            lBoletosBancariosMotoristas.Clear()
            '
            Pgb.Maximum = DvwLancamentos.RowCount
            wQtErros = 0
            wVrTotal = 0
            For i As Integer = 0 To DvwLancamentos.RowCount - 1
                Pgb.Value = i
                wMatricula = FInteiro(DvwLancamentos.Item("CdbMatricula", i).Value)
                wHistorico = FInteiro(DvwLancamentos.Item("CdbHistorico", i).Value)
                wTipo = FTexto(DvwLancamentos.Item("HtrTipo", i).Value, 0)
                '
                Dim wDescInc As String = ""
                ' Rows arrive ordered by prefixo, so the lines of one matrícula are consecutive. A
                ' new FTM and DBT are created only when the matrícula changes, and later lines of
                ' it attach to the same wNumero.
                If wMatricula <> MatriculaAnterior Then
                    '
                    MatriculaAnterior = wMatricula
                    '
                    Ok = True
                    cMTR = New MTR(wMatricula)
                    ' MatriculaAnterior is already updated and Ok is False, so the remaining lines
                    ' of this matrícula are skipped too.
                    If cMTR.StatusLeitura = 0 Then
                        ErrosTxt.Text &= String.Format("Matrícula não encontrada: {1}{0}", vbCrLf, wMatricula)
                        ErrosTxt.Refresh()
                        Ok = False
                        wQtErros += 1
                        Continue For
                    End If
                    wVencimento = VenctoMensalidadePkr.Value
                    ' Subtracting the day number lands on the last day of the previous month, e.g.
                    ' day 10 of March minus 10 days gives the last day of February.
                    wMesAnoAnterior = FMonth(wVencimento.AddDays(-wVencimento.Day)) & "/" & wVencimento.AddDays(-wVencimento.Day).Year.ToString
                    wMesAnoAtual = FMonth(wVencimento) & "/" & wVencimento.Year.ToString
                    ' Stepping back to day 1 before adding a month always lands in the following
                    ' month.
                    wMesAnoPosterior = FMonth(wVencimento.AddDays(-wVencimento.Day + 1).AddMonths(1)) & "/" & wVencimento.AddDays(-wVencimento.Day + 1).AddMonths(1).Year.ToString
                    ' January and December wrap the year backward and forward respectively.
                    wAnoAnterior = If(wVencimento.Month = 1, wVencimento.Year - 1, wVencimento.Year)
                    wMesAnterior = If(wVencimento.Month = 1, 12, wVencimento.Month - 1)
                    wAnoPosterior = If(wVencimento.Month = 12, wVencimento.Year + 1, wVencimento.Year)
                    wMesPosterior = If(wVencimento.Month = 12, 1, wVencimento.Month + 1)
                    wNumero = FInteiro(DvwLancamentos.Item("DbtDocumento", i).Value)
                    ' StatusLeitura 1 means a record with this number already exists, so the
                    ' matrícula is reported and skipped rather than duplicated.
                    cFTM = New FTM(wNumero)
                    If cFTM.StatusLeitura = 1 Then
                        ErrosTxt.Text &= String.Format("Já existia boleto para {1} do prefixo {2}{0}", vbCrLf, wVencimento.ToShortDateString, cMTR.Prefixo)
                        ErrosTxt.Refresh()
                        Ok = False
                        wQtErros += 1
                        Continue For
                    End If
                    cFTM.Numero = wNumero
                    cFTM.Matricula = wMatricula
                    cFTM.Empresa = wEmpresa
                    cFTM.Prefixo = cMTR.Prefixo
                    cFTM.TipoUnidade = cMTR.TipoUnidade
                    cFTM.Admissao = cMTR.Admissao
                    cFTM.Desligamento = cMTR.Desligamento
                    cFTM.BarraMatricula = cMTR.BarraMatricula
                    cFTM.VenctoMensalidade = cMTR.VenctoMensalidade
                    cFTM.DescMensalidade = cMTR.DescMensalidade
                    cFTM.PeriodoMensalidade = cMTR.PeriodoMensalidade
                    cFTM.Situacao = FTM.ESituacao.Gerado
                    cFTM.UsuarioAlt = wpLogin
                    ' The FTM is included first; the DBT below reuses its Numero as Documento and
                    ' NumBoleto.
                    cFTM.Incluir()
                    wBoleto.Add(wNumero)
                    cDBT = New DBT
                    cDBT.Empresa = wEmpresa
                    cDBT.Tipo = DBT.ETipo.Cliente
                    cDBT.Conta = cCTA.Conta
                    cDBT.Documento = cFTM.Numero
                    cDBT.Vencimento = wVencimento
                    cDBT.Pagamento = wVencimento
                    cDBT.CtaConta = cCTA.Conta
                    cDBT.NumBoleto = cFTM.Numero
                    ' The bank number is derived from the selected account's bank data together
                    ' with the boleto number.
                    cDBT.NossoNumero = FNossoNumero(cCTA.BcoCodigo, cCTA.Agencia, cCTA.BcoConta, cCTA.Carteira, cFTM.Numero, cCTA.Cobranca)
                    cDBT.Situacao = DBT.ESituacao.Aberto
                    cDBT.UsuarioAlt = wpLogin
                    cDBT.Incluir()
                    ' BoletosGeradosQt grows with every FTM created, and it decides later whether
                    ' printing is enabled.
                    BoletosGeradosSw.Write(String.Format(", {0}", wNumero))
                    BoletosGeradosQt += 1
                End If
                If PeriodoDePkr.Visible Then
                    wDescInc = String.Format(" (período {0} a {1})", PeriodoDePkr.Value.ToShortDateString, PeriodoAtePkr.Value.ToShortDateString)
                Else
                    wDescInc = ""
                End If
                If Ok Then
                    cDDB = New DDB
                    cDDB.Matricula = wMatricula
                    cDDB.Numero = wNumero
                    cDDB.Historico = wHistorico
                    cDDB.Parcela = FInteiro(DvwLancamentos.Item("CdbParcela", i).Value)
                    cDDB.Parcelas = FInteiro(DvwLancamentos.Item("CdbParcelas", i).Value)
                    ' Charges of type R or G are stored positive, and every other type is stored
                    ' negative.
                    cDDB.Valor = Fdecimal(DvwLancamentos.Item("CdbValor", i).Value) * If({"R", "G"}.Contains(wTipo), 1, -1)
                    cDDB.Descricao = FTexto(DvwLancamentos.Item("descrição", i).Value, 0) & wDescInc
                    cDDB.MesCompetencia = GerarCompetencia.Month
                    cDDB.AnoCompetencia = GerarCompetencia.Year
                    cDDB.UsuarioAlt = wpLogin
                    ' Monthly-fee and exemption lines get the competence appended as MM/yyyy. A
                    ' partial discount (between 0 and 100) renames "Isenção" to "Desconto".
                    If {HTR.EHtr.Mensalidade, HTR.EHtr.Isencao}.Contains(CType(cDDB.Historico, HTR.EHtr)) Then
                        cDDB.Descricao &= " " & Format(GerarCompetencia, "MM/yyyy")
                        If cFTM.DescMensalidade > 0 And cFTM.DescMensalidade < 100 Then cDDB.Descricao = cDDB.Descricao.Replace("Isenção", "Desconto")
                    End If
                    ' Daily rate uses a divisor chosen by the period: 15 for period 2, 7 for
                    ' period 3, otherwise 30. For example, 300 over 30 gives 10.0000, and 10 days
                    ' gives 100.00. The rate is rounded to 4 places before multiplying, and the
                    ' result to 2.
                    If wdias > 0 Then
                        cDDB.Dias = wdias
                        If cMTR.PeriodoMensalidade = 2 Then
                            cDDB.Valor = FRound(FRound(cDDB.Valor / 15, 4) * wdias, 2)
                        ElseIf cMTR.PeriodoMensalidade = 3 Then
                            cDDB.Valor = FRound(FRound(cDDB.Valor / 7, 4) * wdias, 2)
                        Else
                            cDDB.Valor = FRound(FRound(cDDB.Valor / 30, 4) * wdias, 2)
                        End If
                    ElseIf wproporcional > 0 Then
                        cDDB.Dias = 0
                        cDDB.Valor = wproporcional
                    End If
                    ' The on-time payment flag is set only for exemption lines.
                    cDDB.DescPagtoEmDia = cDDB.Historico = HTR.EHtr.Isencao
                    cDDB.Incluir()
                    ' The total sums values after any proportional adjustment, so the status shows
                    ' what was actually written.
                    wVrTotal += cDDB.Valor
                End If
            Next
            '
            Try
                ' Rows whose nr.boleto was created in this run are unchecked and marked "S", which
                ' stops them being generated again.
                For i As Integer = 0 To DvwMotoristas.Rows.Count - 1
                    '
                    If wBoleto.Contains(FInteiro(DvwMotoristas.Item("nr.boleto", i).Value)) Then
                        DvwMotoristas.Item("_CheckBox", i).Value = False
                        DvwMotoristas.Item("gerado", i).Value = "S"
                    End If
                Next
                FFrmDefault(Me, False)
                Pgb.Visible = False
                StatusTxt.Visible = True
                DvwLancamentos.Visible = False
                ' ErrosTxt stays in view whenever any error line was written, and a count of
                ' errored entries is appended to it.
                If ErrosTxt.Text = "" Then
                    ErrosTxt.Visible = False
                    DvwMotoristas.Visible = True
                Else
                    ErrosTxt.Text &= String.Format("{0}{1} lançamento(s) com erro{0}", vbCrLf, wQtErros)
                End If
                FTxtTextoCor(StatusTxt, String.Format("{0} boleto(s) gerado(s) / R$ {1}{2}", wBoleto.Count, Format(wVrTotal, "###,###,##0.00"), If(ErrosTxt.Text = "", "", " (com erro)")), If(ErrosTxt.Text = "", Color.LightGreen, Color.Yellow), True)
                ImprimirBoletosBtn.Enabled = BoletosGeradosQt > 0
                If BoletosGeradosQt = 0 Then
                    FMsg("Não foi gerado nenhum boleto", MessageBoxIcon.Warning)
                End If
                '
            Catch ex As Exception
                FErro(ex, Me, "")
            End Try
        Catch ex As Exception
            FErro(ex, Me, "")
            Exit Try
        End Try
        ' Reached after both the normal and the error paths.
        FFrmDefault(Me, False)
    End Sub

    Private Sub AvulsoMensalBtn_Click(sender As Object, e As EventArgs) Handles AvulsoMensalBtn.Click
        Call AvulsoMensal()
    End Sub

    ''' <summary>
    ''' Chooses the direction by comparing the button caption with the two constants. The
    ''' AcceptButton follows the panel in view, so Enter triggers the matching action.
    ''' </summary>
    Private Sub AvulsoMensal()
        Try
            If AvulsoMensalBtn.Text = cAvulsoBtnText Then
                DvwResumo.Visible = False
                DebitoAvulsoGbx.Visible = True
                AcceptButton = GravarValoresAvulsosBtn
                AvulsoMensalBtn.Text = cMensalBtnText
            ElseIf AvulsoMensalBtn.Text = cMensalBtnText Then
                DvwResumo.Visible = True
                DebitoAvulsoGbx.Visible = False
                AcceptButton = PesquisarBtn
                AvulsoMensalBtn.Text = cAvulsoBtnText
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing BoletosGeradosSw here ends the writes made during generation before the window
    ''' layout is saved.
    ''' </summary>
    Private Sub FRMDBTI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        PrefixosAvulsosTxt.Enabled = False
        BoletosGeradosSw.Close()
        FFrmSaveWLS(Me, "")
    End Sub

    ''' <summary>
    ''' When the one-off debit panel is open, Sair first returns to the summary grid; only otherwise
    ''' does it close the form.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If DebitoAvulsoGbx.Visible Then
            DebitoAvulsoGbx.Visible = False
            DvwResumo.Visible = True
            AcceptButton = PesquisarBtn
        Else
            Me.Close()
        End If
    End Sub

End Class
