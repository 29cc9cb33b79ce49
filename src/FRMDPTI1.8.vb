' Drives the billing screen: it totals unbilled rides per contract, shows one contract's details,
' and then breaks that contract down by cost center (CC). TotalizarPor reads the filters the user
' chose, builds the SQL fragments wWhereFaturar, wWherePeriodo and
' wWhereFechamentoDiaDeCorteGrupo, fills DvwResumo and then calls ExibirResumoDoContrato for the
' first row. ExibirResumoDoContrato loads the selected row into the contract fields and calls
' ExibirResumoPorCc. ExibirResumoPorCc reuses the fragments stored by TotalizarPor, so
' TotalizarPor must run before a row click gives current results. The shared state includes
' wFaturarContrato, iRowIndexContrato and the list lCcComErro.
Imports System.Data.SqlClient
Imports DinkToPdf

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When this holds a date and AplicarDescCliDescCoop is set, ExibirResumoPorCc recomputes
    ''' client discounts from the TB_DMC rows whose DmcInicio equals this date.
    ''' </summary>
    Private wInicioUnico As Date
    Private wSelect As String         'Comando select
    Private wWhere As String          'Where do Select
    Private wOrderBy As String        'Ordem para exibir
    Private wStatus As String
    ''' <summary>
    ''' Indexed by DiaDeCorteCbx.SelectedIndex and read through Val; a value of 0 matches every
    ''' cut-off day in the filter.
    ''' </summary>
    Private aDiaDeCorte() As String
    ''' <summary>
    ''' Holds the contract of the selected summary row, as set by ExibirResumoDoContrato; the
    ''' discount refresh in ExibirResumoPorCc filters on it.
    ''' </summary>
    Private wFaturarContrato As String
    Private wFaturarTxCorridaCli As Decimal
    Private wFaturarDe As Date
    Private wFaturarAte As Date
    ''' <summary>
    ''' wWhereEmpresa ends with " and " so it can prefix a condition; wWhereGrupo starts with " and
    ''' " or is empty.
    ''' </summary>
    Private wWhereEmpresa As String
    ''' <summary>
    ''' This fragment is appended directly after a condition, so it is either empty or carries its
    ''' own connector.
    ''' </summary>
    Private wWherePeriodo As String
    Private wWhereGrupo As String
    Private wWhereFaturar As String
    Private wWhereFechamentoDiaDeCorteGrupo As String
    ''' <summary>
    ''' When True, the emitente, tipo vch and voucher columns of the detail grid are hidden.
    ''' </summary>
    Private SoNumeroDeQruNoRd As Boolean
    Private wDbtVencimento As Date
    Private AplicarDescCliDescCoop As Boolean
    Private AtualizarDescCliDescMotParaFaturar As Boolean

    ''' <summary>
    ''' Hides the contract detail controls and resets the row and edit markers to -1, so no details
    ''' from an earlier total stay on screen.
    ''' </summary>
    Private Sub InicializarFaturamento()
        'Desabiliar todos os paineis do faturamento
        FaturarPnl.Visible = False
        iRowIndexContrato = -1
        EditandoBoletoResumo = False
        wEditarPrestador = -1
        wEditarTipoQru = -1
        wEditarQru = -1
        'Tributos
        CldTributosTxt.Visible = False
        'Prévia
        CldPreviaChk.Visible = False
        'Vencimento
        CldObsVencimentoTxt.Visible = False
        CldDiaDeCorteTxt.Visible = False
        CldDiasDePrazoTxt.Visible = False
        CldTipoDePrazoLbl.Visible = False
        'Contrato
        CldObsTxt.Visible = False
        'Lista
        DmcTxCorridaCliTxt.Visible = False
        FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
        DvwResumo.Visible = False
        DvwResumoCc.Visible = False
        DvwResumoBoletos.Visible = False
        ' Ao medir o saldo a apropriar
        AlterarCcLbl.Visible = False
        AlterarCcTxt.Visible = False
    End Sub

    ''' <summary>
    ''' Sets the checkbox in column 0 of every CC row; the matching button below clears them.
    ''' </summary>
    Private Sub MarcarCCsBtn_Click(sender As Object, e As EventArgs) Handles MarcarCCsBtn.Click
        Try
            For x As Integer = 0 To DvwResumoCc.RowCount - 1
                DvwResumoCc.Item(0, x).Value = True
            Next
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DesmarcarCCsBtn_Click(sender As Object, e As EventArgs) Handles DesmarcarCCsBtn.Click
        Try
            For x As Integer = 0 To DvwResumoCc.RowCount - 1
                DvwResumoCc.Item(0, x).Value = False
            Next
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub TotalizarPorLbl_Click(sender As Object, e As EventArgs) Handles TotalizarPorLbl.Click
    End Sub

    Private Sub TotalizarPorBtn_Click(sender As Object, e As EventArgs) Handles TotalizarPorBtn.Click
        ' Totals are only computed after HorarioEVersaoCorretos passes on the connection.
        If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
        TotalizarPor()
    End Sub

    ''' <summary>
    ''' Asks for a contract or group, builds the billing filters, fills the summary grid with due
    ''' dates and totals, and then shows the first row.
    ''' </summary>
    Private Sub TotalizarPor(Optional SolicitarContrato As Boolean = True)
        Dim vFatuarPor As String = "TODOS"
        ' This local Integer, not the String field of the same name, holds the parsed contract
        ' number; 0 means all contracts.
        Dim wFaturarContrato As Integer = 0 '0=Todos
        Dim wFaturarGrupo As Boolean = False
        Try
            If SolicitarContrato Then vFatuarPor = InputBox("Contrato ou Gn (grupo):", wpProjeto, vFatuarPor)
            ' An empty reply, such as a cancelled input box, stops before any state changes.
            If vFatuarPor = "" Then Exit Sub
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            PodeGerarFatura = FPermissaoPara("FRMDPTI1-Gerar faturas") And Not FBoolean(FOcrSelect("Bloquear geração de faturas"))
            If vFatuarPor <> "TODOS" Then
                ' A "G" prefix selects a group; for example "G12" sets the group flag and the
                ' number 12, which then matches rows where 12 is the contract or its group.
                If vFatuarPor.ToUpper.StartsWith("G") Then
                    wFaturarGrupo = True
                    vFatuarPor = vFatuarPor.Substring(1)
                End If
                ' Non-numeric text or 0 is rejected; for example "G" alone leaves an empty string
                ' and fails.
                If Not UInteger.TryParse(vFatuarPor, wFaturarContrato) Or wFaturarContrato = 0 Then
                    FSemErrosAlertas("Contrato incorreto", "")
                    Exit Sub
                End If
            End If
            If AtualizarDescCliDescMotParaFaturar Then      ' Está indo aqui apenas para que o sistema não fique "pesado"
                ' With the discount refresh active, invoice generation is only enabled for a
                ' single contract, not for a group or all contracts.
                GerarFaturaBtn.Enabled = PodeGerarFatura And Not wFaturarGrupo And wFaturarContrato > 0
                ' The three updates run only when the contract has TB_DMC rows. CrfVrDesconto and
                ' CrfVrDescontoMot both come from fCrfVrDescontoMot, and CrfVrDescontoCli comes
                ' from fCrfVrDescontoCli. They cover rides in situation 3 or 4 that have a ride
                ' value and no positive deposit.
                If FInteiro(FSqlExecuteScalar($"select count(1) from TB_DMC where DmcContrato={wFaturarContrato}")) > 0 Then
                    Dim wUpdateDescontos As String = $"update TB_CRF set CrfVrDesconto=dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru) where{vbCrLf}" &
                              $"       CrfContrato={wFaturarContrato} and CrfSituacao in (3,4) and isnull(CrfDeposito,0)<=0 and CrfVrCorrida is not null{vbCrLf}" &
                              $"update TB_CRF set CrfVrDescontoMot=dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru) where{vbCrLf}" &
                              $"       CrfContrato={wFaturarContrato} and CrfSituacao in (3,4) and isnull(CrfDeposito,0)<=0 and CrfVrCorrida is not null{vbCrLf}" &
                              $"update TB_CRF set CrfVrDescontoCli=dbo.fCrfVrDescontoCli(CrfPrestador, CrfTipoQru, CrfQru) where{vbCrLf}" &
                              $"       CrfContrato={wFaturarContrato} and CrfSituacao in (3,4) and isnull(CrfDeposito,0)<=0 and CrfVrCorrida is not null"
                    FSqlExecuteScalar(wUpdateDescontos)
                End If
            Else
                GerarFaturaBtn.Enabled = PodeGerarFatura
            End If
            AlterarCcLbl.Visible = False
            AlterarCcTxt.Visible = False
            InicializarFaturamento()
            ' Hidden pickers leave the dates as Nothing.
            wFaturarDe = If(FaturarDePkr.Visible, FaturarDePkr.Value.Date, Nothing)
            wFaturarAte = If(FaturarAtePkr.Visible, FaturarAtePkr.Value.Date, Nothing)
            Dim wFechamento As Int16 = FechamentoCbx.SelectedIndex
            Dim wDiaDeCorte As Int16 = Val(aDiaDeCorte(DiaDeCorteCbx.SelectedIndex))
            ' Index 0 means every company; otherwise the index is used as the company code, for
            ' example 2 gives "CldEmpresa=2 and ".
            wWhereEmpresa = If(EmpresaFtrCbx.SelectedIndex = 0, "", $"CldEmpresa={EmpresaFtrCbx.SelectedIndex} and ")
            wWhereGrupo = If(wFaturarContrato = 0, "", If(wFaturarGrupo, $" and {wFaturarContrato} in (CldContrato, isnull(CldGrupo,0))", $" and CrfContrato={wFaturarContrato}"))
            wWherePeriodo = ""
            If FaturarPorQualPeriodo = cDataDeposito Then wWherePeriodo = FPkrPeriodo("convert(date, CrfDtHrDeposito)", FaturarDePkr, FaturarAtePkr, True, False)
            If FaturarPorQualPeriodo = cDataCorrida Then wWherePeriodo = FPkrPeriodo("CrfData", FaturarDePkr, FaturarAtePkr, True, False)
            If FaturarPorQualPeriodo = cMisto Then wWherePeriodo = FPkrPeriodo("CrfData", FaturarDePkr, FaturarAtePkr, True, False)
            ' Every mode excludes the WappaContrato contract, zero-value rides and rides that
            ' already have an invoice. In mixed mode, payment form 8 rides in situations 2 to 4
            ' are filtered by ride date. Other payment forms need situation 3 or 4 and a nonzero
            ' deposit, with no date filter.
            If FaturarPorQualPeriodo = cMisto Then
                wWhereFaturar = $"{wWhereEmpresa}CrfContrato<>{WappaContrato} and isnull(CrfVrCorrida,0.00)<>0.00 and isnull(CrfFatura,0)=0 and{vbCrLf}" &
                    $"                     ((CrfFormaPagto=8  and CrfSituacao in (2, 3, 4){FPkrPeriodo("CrfData", FaturarDePkr, FaturarAtePkr, True, False)}) or{vbCrLf}" &
                    "                      (CrfFormaPagto<>8 and CrfSituacao in (3, 4) and isnull(CrfDeposito,0)<>0))"
            ElseIf FaturarPorQualPeriodo = cDataCorrida Then
                wWhereFaturar = $"{wWhereEmpresa}CrfContrato<>{WappaContrato} and isnull(CrfVrCorrida,0.00)<>0.00 and isnull(CrfFatura,0)=0 and{vbCrLf}" &
                    $"                     CrfSituacao in (3, 4){FPkrPeriodo("CrfData", FaturarDePkr, FaturarAtePkr, True, False)}"
            ElseIf FaturarPorQualPeriodo = cDataDeposito Then
                wWhereFaturar = $"{wWhereEmpresa}CrfContrato<>{WappaContrato} and isnull(CrfVrCorrida,0.00)<>0.00 and isnull(CrfFatura,0)=0 and{vbCrLf}" &
                    $"                     CrfSituacao in (3, 4){FPkrPeriodo("convert(date, CrfDtHrDeposito)", FaturarDePkr, FaturarAtePkr, True, False)}"
            Else
                ' With no period mode configured, nothing is filled; the panels were already
                ' hidden by InicializarFaturamento.
                FMsg("Configurar por qual período deve ser realizado o faturamento", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' "value in (0, column)" lets 0 match every contract; for example, fechamento 2 keeps
            ' only contracts with CldFechamento=2.
            wWhereFechamentoDiaDeCorteGrupo = $" and {wFechamento} in (0, CldFechamento) and {wDiaDeCorte} in (0, CldDiaDeCorte){wWhereGrupo}"
            ' Slot 0 is a template with {0} as a line break and {1} as the where clause; the
            ' filled text goes to slot 1 for FDvwFill.
            aCrfSelectResumo(1) = $"{String.Format(aCrfSelectResumo(0), vbCrLf, $"{wWhereFaturar}{wWhereFechamentoDiaDeCorteGrupo}")}"
            If Not FDvwFill(Me, DvwResumo, aCrfSelectResumo) Then Exit Sub
            DvwResumo.Columns("cliente").Visible = False
            ' Each row gets the contract's next due date counted from today; Nothing leaves the
            ' cell empty, which ExibirResumoDoContrato treats as a special due date.
            For x As Integer = 0 To DvwResumo.RowCount - 1
                Dim c As New CLD(FInteiro(DvwResumo("contrato", x).Value))
                wDbtVencimento = CLD.ProximoVencimento(c.Contrato, Today.Date)
                DvwResumo("vencimento", x).Value = If(wDbtVencimento = Nothing, "", wDbtVencimento.ToShortDateString)
            Next

            ' Adds up the quantity and value columns for the status line; for example, rows with
            ' 2, 5 and 1 rides show "8 QRus".
            Dim wQtCorridas As Integer = 0
            Dim wVrCorridas As Decimal = 0
            For x As Integer = 0 To DvwResumo.RowCount - 1
                wQtCorridas += FInteiro(DvwResumo("quant", x).Value)
                wVrCorridas += Fdecimal(DvwResumo("valor", x).Value)
            Next
            StatusTxt.Text = $"{wQtCorridas} QRus / {FdecimalMask(wVrCorridas, True, True, 0)}"

            ' The due-date warning is only forced when the grid holds exactly one contract.
            ExibirResumoDoContrato(0, DvwResumo.RowCount = 1)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellClick
        ' Clicks on the header row (index -1) are ignored.
        If e.RowIndex >= 0 Then ExibirResumoDoContrato(e.RowIndex, True)
    End Sub

    ''' <summary>
    ''' Copies one summary row into the contract fields, decides whether invoice generation is
    ''' allowed, sets the due date and then shows the CC breakdown.
    ''' </summary>
    Private Sub ExibirResumoDoContrato(RowIndex As Integer, ExibirMensagemVencimentoDiferenciado As Boolean)
        Dim ContratoBloqueado As Boolean = False
        Try
            wFaturarContrato = FInteiro(DvwResumo("contrato", RowIndex).Value)
            ' A TB_DMC row with DmcPrestador=0 for the contract blocks generation; the message
            ' only appears when the caller asks for messages.
            If BloquearGeracaoDeFaturasParaContratosSemPrestador Then
                wSelect = $"select 'True' from TB_DMC where DmcPrestador=0 and DmcContrato={FSqlNumeric(FInteiro(wFaturarContrato), "", True)}"
                ContratoBloqueado = FBoolean(FSqlExecuteScalar(wSelect))
                If ContratoBloqueado And ExibirMensagemVencimentoDiferenciado Then FMsg($"Este contrato não pode ser faturado{vbCrLf}Cobrar apenas taxas administrativas da cooperativa", MessageBoxIcon.Exclamation)
            End If

            wFaturarTxCorridaCli = Fdecimal(DvwResumo("tx.p/corrida", RowIndex).Value)
            CldTributosTxt.Text = aCldTributos(FInteiro(DvwResumo("tributos", RowIndex).Value))
            CldPreviaChk.Checked = FBoolean(DvwResumo("prévia", RowIndex).Value)
            CldObsVencimentoTxt.Text = FTexto(DvwResumo("obs vencimento", RowIndex).Value, 0)
            CldDiaDeCorteTxt.Text = FInteiro(DvwResumo("corte", RowIndex).Value)
            CldDiasDePrazoTxt.Text = FInteiro(DvwResumo("prazo", RowIndex).Value)
            CldContratoTxt.Text = $"{wFaturarContrato}-{FTexto(DvwResumo("cliente", RowIndex).Value, 0)}"
            CldTipoDePrazoLbl.Text = aCldTipoDePrazo(FInteiro(DvwResumo("tipo prazo", RowIndex).Value))
            DmcTxCorridaCliTxt.Text = FdecimalMask(DvwResumo("tx.p/corrida", RowIndex).Value, True, False, 0)

            FTxtReadOnly(CldContratoTxt, True, False, True, True, True)
            GerarFaturaBtn.Enabled = PodeGerarFatura And Not ContratoBloqueado
            ' The due-date cell was filled by TotalizarPor; an empty cell fails the parse. In that
            ' case the user is told to pick a date, or generation is silently disabled when no
            ' message is wanted.
            If Date.TryParse(FTexto(DvwResumo("vencimento", RowIndex).Value, 0), wDbtVencimento) Then
                DbtVencimentoPkr.Value = wDbtVencimento
            Else
                If ExibirMensagemVencimentoDiferenciado Or DvwResumo.RowCount = 1 Then FMsg("Vencimento diferenciado. Indique a data de vencimento", MessageBoxIcon.Exclamation) Else GerarFaturaBtn.Enabled = False
            End If
            ' Remembers the shown row and clears any pending edit, so later edits apply to this
            ' contract.
            iRowIndexContrato = RowIndex
            EditandoBoletoResumo = False
            wEditarPrestador = -1
            wEditarTipoQru = -1
            wEditarQru = -1

            ExibirResumoPorCc(iRowIndexContrato)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwResumoCc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumoCc.CellClick
        ' A click on the top-left header cell flips every checkbox to the inverse of the first
        ' row's value; for example, a checked first row unchecks all rows.
        If e.ColumnIndex = -1 And e.RowIndex = -1 Then
            Dim vMarcado As Boolean = Not DvwResumoCc.Item(0, 0).Value
            For x As Integer = 0 To DvwResumoCc.RowCount - 1
                DvwResumoCc.Item(0, x).Value = vMarcado
            Next
            DvwResumoCc.CurrentCell = DvwResumoCc.Item(1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes discounts if configured, collects CC/contract pairs missing from TB_CCT, and then
    ''' fills the CC totals grid and the ride detail grid for one contract.
    ''' </summary>
    Private Sub ExibirResumoPorCc(DvwResumoRowIndex As Integer)

        ' Cleared on every call so that pairs from a previously shown contract don't mark this
        ' one.
        lCcComErro.Clear()

        ' Template: {0} is a line break, {1} is the per-ride rate, {2} filters the 'SIM' rows
        ' (situations 2 and 3) and {3} filters the 'NÃO' rows (situation 4). tx.corridas is the
        ' rate times quant; for example, 1.50 times 10 rides gives 15.00. Every row starts with
        ' the "CC inexistente" note, which is cleared later for CCs that are fine.
        Dim TotalizarCc As String =
        "declare @TxCorridaCli numeric(12,2)={1}{0}" &
        "        @Obs          varchar(max)='CC inexistente neste contrato'{0}" &
        "{0}" &
        "select T.*, @TxCorridaCli*quant[tx.corridas] from{0}" &
        "       (select 'SIM'[faturar], sum(CrfVrCorrida)[valor], count(1)[quant], CrfCc[CC], sum(CrfVrDesconto)[desc.MOT], sum(CrfVrDescontoCli)[desc.CLI], @Obs[obs] from TB_CRF{0}" &
        "               where {2} group by CrfCc union all{0}" &
        "        select 'NÃO'[faturar], sum(CrfVrCorrida)[valor], count(1)[quant], CrfCc[CC], sum(CrfVrDesconto)[desc.MOT], sum(CrfVrDescontoCli)[desc.CLI], @Obs[obs] from TB_CRF{0}" &
        "               where {3} group by CrfCc) [T]{0}" &
        "       order by [faturar] desc, [CC]"

        ' Resolves the contract's group, using its own number when there is no group. Only if some
        ' contract in the group has TB_CCT entries, it lists "CC,contract" pairs for situation 3
        ' or 4 rides whose CC isn't registered for that contract.
        Dim wSelectCtTroca As String =
        "declare @Contrato int={1}{0}" &
        "        @Grupo    int,{0}" &
        "        @QtCc     int{0}" &
        "{0}" &
        "select  @Grupo=isnull(CldGrupo, CldContrato) from TB_CLD where CldContrato=@Contrato{0}" &
        "select @QtCc=count(1) from TB_CCT where CctContrato in (select CldContrato from TB_CLD where isnull(CldGrupo,CldContrato)=@Grupo){0}" &
        "{0}" &
        "if @QtCc>0{0}" &
        "    select CrfCc+','+ltrim(str(CrfContrato))[CC/CT] from TB_CRF{0}" &
        "           left join TB_CLD on CldContrato=CrfContrato{0}" &
        "           left join TB_CCT on CctContrato=CrfContrato and CctCc=CrfCc{0}" &
        "           where CrfSituacao in (3,4) and ISNULL(CldGrupo, CldContrato)=@Grupo and CctContrato is null{0}" &
        "           group by CrfCc, CrfContrato order by CrfCc, CrfContrato{0}"

        ' In a transaction, the client discount is the percentage from the provider's TB_DMC row,
        ' or else the contract row (DmcPrestador=0). The electronic rate applies to payment form 8
        ' and the voucher rate to others; for example, 5 on an 80.00 ride gives 4.00. It returns
        ' '' on success or a message after a rollback.
        Dim wUpdateDescCli As String =
        "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Inicio date={1}{0}" &
        "    update  TB_CRF set CrfVrDescontoCli=convert(numeric(12,2), CrfVrCorrida*(isnull(case CrfFormaPagto{0}" &
        "            when 8 then isnull(DP.DmcCliEletronico, DC.DmcCliEletronico) else isnull(DP.DmcCliVoucher, DC.DmcCliVoucher) end, 0))/100),{0}" &
        "            CrfTxCorridaCli=isnull(DC.DmcTxCorridaCli,0)+isnull(DP.DmcTxCorridaCli,0) from TB_CRF{0}" &
        "            left join TB_DMC[DC] on DC.DmcPrestador=0 and DC.DmcContrato=CrfContrato and DC.DmcInicio=@Inicio{0}" &
        "            left join TB_DMC[DP] on DP.DmcPrestador=CrfPrestador and DP.DmcContrato=CrfContrato and DP.DmcInicio=@Inicio{0}" &
        "            where {2}{0}" &
        "    commit  tran{0}" &
        "    select ''{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível atualizar os valores dos descontos sobre as corridas'{0}" &
        "end catch{0}"

        Dim wWhereDesconto As String
        Dim wkey As String
        Dim wPosicao As Integer
        Dim wIndex As Integer
        Dim c As CLD

        ' Reads the rate from the masked text box filled by ExibirResumoDoContrato, not from the
        ' field of the same name.
        Dim wFaturarTxCorridaCli As Decimal = Fdecimal(DmcTxCorridaCliTxt.Text)
        Try
            DepositoTbc.SelectedIndex = 1
            ' A negative index means no contract is selected; the tab switch above still happens.
            If DvwResumoRowIndex < 0 Then Exit Sub
            ' Reuses the period fragment from the last TotalizarPor and covers situations 2 to 4;
            ' a non-empty status stops the method.
            If AplicarDescCliDescCoop And wInicioUnico <> Nothing Then
                wWhereDesconto = $"CrfContrato={wFaturarContrato} and CrfSituacao in (2,3,4){wWherePeriodo}"
                wUpdate = String.Format(wUpdateDescCli, vbCrLf, FSqlStr(Format(wInicioUnico, "yyyy-MM-dd"), True, ""), wWhereDesconto)
                wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
                If Not FSemErrosAlertas(wStatus, "") Then Exit Sub
            End If

            CldTributosTxt.Visible = True
            CldPreviaChk.Visible = True
            CldObsVencimentoTxt.Visible = True
            CldDiaDeCorteTxt.Visible = True
            CldDiasDePrazoTxt.Visible = True
            CldTipoDePrazoLbl.Visible = True
            CldObsTxt.Visible = True
            DmcTxCorridaCliTxt.Visible = True

            wIndex = FInteiro(DvwResumo("contrato", DvwResumoRowIndex).Value.ToString)
            c = New CLD(wIndex)
            wSelect = "select CldObs from TB_CLD where CldContrato=" & wIndex
            CldObsTxt.Text = c.Obs
            wCldEmpresa = c.Empresa

            'Verificar se existe troca de CC com CT
            wSelect = String.Format(wSelectCtTroca, vbCrLf, FSqlNumeric(wIndex, ",", True))
            ' This fill only gathers the pairs into lCcComErro; the same grid is refilled with
            ' totals below.
            If FDvwFill(DvwResumoCc, JalviRenSql.Connection, wSelect, "", False, False, True, "") Then
                For x As Integer = 0 To DvwResumoCc.RowCount - 1
                    lCcComErro.Add(FTexto(DvwResumoCc("CC/CT", x).Value, 0))
                Next
            End If

            ' [@sit] is replaced with 2,3 for the SIM totals, 4 for the NÃO totals and 2,3,4 for
            ' the detail list; wWhereFaturar adds its own situation limits on top.
            wWhere = $"CrfContrato={wIndex} and CrfSituacao in ([@sit]) and {wWhereFaturar}"
            wOrderBy = "CrfContrato"
            wSelect = String.Format(TotalizarCc, vbCrLf, FSqlNumeric(wFaturarTxCorridaCli, ",", True), wWhere.Replace("[@sit]", "2,3"), wWhere.Replace("[@sit]", "4"))

            If FDvwFill(DvwResumoCc, JalviRenSql.Connection, wSelect, "", True, True, True, "") Then    ' Ao medir o saldo a apropriar
                If c.CcTitulo <> "" Then DvwResumoCc.Columns("CC").HeaderText = c.CcTitulo
            End If

            ' Slot 0 takes a line break, the image source of the company entry at index 1, the
            ' where clause and the ordering; slot 2 holds the grid style.
            aCrfSelect(1) = String.Format(aCrfSelect(0), vbCrLf, FSqlStr(lEmpresaDados(1).ImgSrc, True, ""), wWhere.Replace("[@sit]", "2,3,4"), wOrderBy)

            If FDvwFill(DvwResumoBoletos, JalviRenSql.Connection, aCrfSelect(1), "", True, False, True, "") Then
                FDvwStyle(DvwResumoBoletos, aCrfSelect(2))
                DvwResumoBoletos.Columns("emitente").Visible = Not SoNumeroDeQruNoRd
                DvwResumoBoletos.Columns("tipo vch").Visible = Not SoNumeroDeQruNoRd
                DvwResumoBoletos.Columns("voucher").Visible = Not SoNumeroDeQruNoRd
                ' A value of 3 hides the voucher and matrícula columns; ModeloFat 1 hides the CC
                ' column and the CC edit controls.
                DvwResumoBoletos.Columns("voucher/boleto").Visible = Not (c.Voucher = 3)
                DvwResumoBoletos.Columns("matrícula").Visible = Not (c.Matricula = 3)
                DvwResumoBoletos.Columns("cc").Visible = Not (c.ModeloFat = 1)
                If c.CcTitulo <> "" Then AlterarCcLbl.Text = c.CcTitulo    ' Ao medir o saldo a apropriar
                If c.CcTitulo <> "" Then DvwResumoBoletos.Columns("cc").HeaderText = c.CcTitulo
                AlterarCcLbl.Visible = Not (c.ModeloFat = 1)
                AlterarCcTxt.Visible = Not (c.ModeloFat = 1)
                AlterarMatriculaLbl.Visible = Not (c.Matricula = 3)
                AlterarMatriculaTxt.Visible = Not (c.Matricula = 3)
            End If

            FaturarPnl.Visible = True

            ' Column 0 is checked for 'SIM' rows. The key "CC,contract", such as "A1,12", keeps
            ' the missing-CC note when found in lCcComErro and blanks it otherwise.
            For x As Integer = 0 To DvwResumoCc.RowCount - 1
                DvwResumoCc(0, x).Value = (FTexto(DvwResumoCc("faturar", x).Value, 0) = "SIM")
                wkey = $"{FTexto(DvwResumoCc("CC", x).Value, 0)},{wIndex.ToString}"
                wPosicao = lCcComErro.IndexOf(wkey)
                If wPosicao < 0 Then DvwResumoCc("obs", x).Value = ""
            Next

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
End Class
