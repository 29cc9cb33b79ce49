''' <summary>
''' Form that lists the rides of one contract within a date range and sends the chosen ones on
''' through a stored procedure. Load sets the date range from a configured choice. PesquisarCorridas
''' turns the range and the contract from ContratoTxt into SQL values and fills a per-contract
''' summary and a detail grid. Those values are kept in fields that the query templates share. When
''' no contract name is found, a list of all contracts is shown first, and a double-click on it
''' restarts the search. TransferirBtn_Click calls a procedure for each selected detail row, writes
''' its answer into the status column, and searches again when every row comes back transferred.
''' </summary>
Public Class FRMCRFT1
    ''' <summary>
    ''' SQL date literals built by FSqlDtHr at the start of each search and formatted into the query
    ''' templates as {1} and {2}.
    ''' </summary>
    Private wDataDe, wDataAte As String
    ''' <summary>
    ''' Contract number taken from ContratoTxt by PesquisarContrato and formatted into the summary
    ''' and detail templates as {3}.
    ''' </summary>
    Private wContrato As Integer
    Dim wUsuarioDep As String

    ''' <summary>
    ''' Ride count and value totals summed over DvwResumo rows, reset to zero before each search.
    ''' </summary>
    Dim wQtCorridas As Integer
    Dim wVrCorridas As Decimal

    Private wUpdate, wSelect As String
    Private wSelectCld As String = "select CldNome from TB_CLD where CldContrato={0}"
    Private ConsiderarMesOuQuinzenaAnterior As String
    ''' <summary>
    ''' {0} is a line break and {1}/{2} are the date literals; the union gives up to two rows per
    ''' contract, CrfSituacao 3 labelled depositadas and CrfSituacao 2 with CrfFormaPagto 8 labelled
    ''' finalizadas, sorted by contract so equal contracts sit together.
    ''' </summary>
    Private wSelectContratos As String = "select CrfContrato[CT], count(1)[quant], sum(CrfVrCorrida)[valor], sum(CrfVrDescontoCli)[desc.CLI], 'depositadas'[sit] from TB_CRF{0}       where CrfData between {1} and {2} and CrfVrCorrida>0 and CrfSituacao=3 and CrfContrato is not null group by CrfContrato union all{0}select CrfContrato[CT], count(1)[quant], sum(CrfVrCorrida)[valor], sum(CrfVrDescontoCli)[desc.CLI], 'finalizadas'[sit] from TB_CRF{0}       where CrfData between {1} and {2} and CrfVrCorrida>0 and CrfSituacao=2 and CrfContrato is not null and CrfFormaPagto=8 group by CrfContrato{0}order by [CT]"
    Private wSelectResumo As String = "select CrfContrato[CT], count(1)[quant], sum(CrfVrCorrida)[valor], sum(CrfVrDescontoCli)[desc.CLI], 'depositadas'[sit] from TB_CRF{0}       where CrfData between {1} and {2} and CrfContrato={3} and CrfVrCorrida>0 and CrfSituacao=3 and CrfContrato is not null group by CrfContrato union all{0}select CrfContrato[CT], count(1)[quant], sum(CrfVrCorrida)[valor], sum(CrfVrDescontoCli)[desc.CLI], 'finalizadas'[sit] from TB_CRF{0}       where CrfData between {1} and {2} and CrfContrato={3} and CrfVrCorrida>0 and CrfSituacao=2 and CrfContrato is not null and CrfFormaPagto=8 group by CrfContrato{0}order by [CT]"
    ''' <summary>
    ''' Only CrfSituacao 2 / CrfFormaPagto 8 rows are listed; the status column starts as ten spaces
    ''' from the query and is overwritten per row by TransferirBtn_Click.
    ''' </summary>
    Private wSelectCrf As String = "select CrfContrato[CT], CrfSituacao[sit], CrfFormaPagto[forma PG], CrfDeposito[RD], CrfTipoQru[tipo QRU], CrfQru[QRU], CrfQruOrigem[QRU origem], CrfPrefixo[prefixo], CrfVrCorrida[valor],{0}       CrfVrQruOrigem[vr.QRU], isnull(CrfVrDescontoCli,0.00)[desc.CLI], CrfTipoBol[tipo bol], CrfBoleto[boleto], CrfUsuario[passageiro], CrfOrigem[origem], CrfDestino[destino], CrfData[data],{0}       CrfInicio[início], CrfTermino[término], CrfCc[CC], CrfMatricula[matrícula], CrfRtOrigem[RT origem], CrfQruOrigem[QRU origem], CrfRtDestino[RT destino], CrfQruDestino[QRU destino],{0}       CrfPrestador[prestador], space(10)[status] from TB_CRF where (CrfData between {1} and {2} and CrfContrato={3} and CrfVrCorrida>0 and CrfSituacao=2 and CrfFormaPagto=8) order by [qru]"
    Private wUpdateCrf As String = "update TB_CRF set CrfDtHrDeposito=SysDateTime(), CrfUsuarioDep={4}, CrfSituacao=3 where CrfData between {1} and {2} and CrfContrato={3} and{0}       CrfVrCorrida>0 and CrfSituacao=2 and CrfFormaPagto=8"

    Private Sub FRMCRFT1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FDvwBotaoDireitoMouse(DvwContratos)
        FDvwBotaoDireitoMouse(DvwResumo)
        FDvwBotaoDireitoMouse(DvwCorridas)
        Me.MdiParent = MDIPrincipal
        Me.Show()
        FFrmLoadWLS(Me, True, True)

        ' Falls back to "quinzena" when the configured answer is empty, so only the exact text
        ' "mês" selects the whole previous month.
        ConsiderarMesOuQuinzenaAnterior = FStringDefault(FTexto(FOcrSelect("FRMCRFT1-considerar mês ou quinzena anterior?"), 0), "quinzena")

        ' Order matters because setting DePkr fires DePkr_ValueChanged, which rewrites AtePkr. On
        ' day 10 of March, AtePkr first becomes the last day of February, then DePkr becomes 1 or
        ' 16 February, and the handler sets AtePkr again. On day 20, DePkr becomes 1 March and
        ' AtePkr is set afterwards to 15 March, so that value stands.
        If Today.Date.Day <= 15 Then
            AtePkr.Value = Today.Date.AddDays(0 - Today.Date.Day)
            DePkr.Value = AtePkr.Value.AddDays(0 - AtePkr.Value.Day + If(ConsiderarMesOuQuinzenaAnterior = "mês", 1, 16))
        Else
            DePkr.Value = Today.Date.AddDays(0 - Today.Date.Day + 1) '01/cte ou 01/qui
            AtePkr.Value = Today.Date.AddDays(0 - Today.Date.Day + 15)
        End If
        ' Enter runs the search and Esc goes through SairBtn_Click, which steps back one view
        ' before closing.
        Me.AcceptButton = PesquisarBtn
        Me.CancelButton = SairBtn
        FTxtGotFocus(ContratoTxt, "contrato,N,6,0,,,,######")
        Inicializar()
    End Sub
    ''' <summary>
    ''' Hides the result grids and disables transfer until a search fills DvwCorridas; DvwContratos
    ''' keeps its state.
    ''' </summary>
    Private Sub Inicializar()
        DvwResumo.Visible = False
        DvwCorridas.Visible = False
        FTxtReadOnly(TotalTxt, True, True, True, False, True)
        FTxtReadOnly(NomeTxt, True, True, True, True, True)
        TransferirBtn.Enabled = False
        ContratoTxt.Focus()
    End Sub
    Private Sub DeLbl_Click(sender As Object, e As EventArgs) Handles DeLbl.Click
        DePkr.Visible = Not DePkr.Visible
    End Sub
    Private Sub DePkr_ValueChanged(sender As Object, e As EventArgs) Handles DePkr.ValueChanged
        ' Runs on every change of DePkr, including the assignments made in Load, so an end date
        ' set before DePkr is replaced here.
        AtePkr.Value = DePkr.Value.AddDays(0 - DePkr.Value.Day).AddDays(F_Udm(DePkr.Value))
    End Sub
    Private Sub AteLbl_Click(sender As Object, e As EventArgs) Handles AteLbl.Click
        AtePkr.Visible = Not AtePkr.Visible
    End Sub
    Private Sub ContratoTxt_Leave(sender As Object, e As EventArgs) Handles ContratoTxt.Leave
        PesquisarContrato()
    End Sub
    ''' <summary>
    ''' Runs on leaving ContratoTxt so the name appears before a search; PesquisarCorridas reads an
    ''' empty NomeTxt as no contract.
    ''' </summary>
    Private Sub PesquisarContrato()
        Try
            '======================================================
            'Ler o nome do contrato na tabela de clientes     
            wContrato = CInt(FInteiro(ContratoTxt.Text))
            ' The contract is formatted as a bare integer, so it needs no quoting.
            NomeTxt.Text = CStr(FSqlExecuteScalar(String.Format(wSelectCld, wContrato), JalviRenSql.Connection))
            '------------------------------------------------------
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        PesquisarCorridas()
    End Sub
    Private Sub PesquisarCorridas()
        'Seleciona as corridas a serem transferidas ou então apenas exibe as corridas pagas através de boleto
        '  nele estão contidos também os descontos a serem aplicados
        Try
            DvwContratos.Visible = False
            DvwResumo.Visible = False
            DvwCorridas.Visible = False
            ' Both dates are converted once, so the summary and detail queries use the same range.
            wDataDe = FSqlDtHr(DePkr.Value, False, "")
            wDataAte = FSqlDtHr(AtePkr.Value, False, "")
            PesquisarContrato()
            ' An empty name means no contract was chosen or none was found. The per-contract list
            ' is shown instead, and when it lists more than one contract the user picks one by
            ' double-click.
            If NomeTxt.Text = "" Then 'Contrato = 0
                wSelect = String.Format(wSelectContratos, vbCrLf, wDataDe, wDataAte)
                If FDvwFill(DvwContratos, JalviRenSql.Connection, wSelect, "Nenhum corrida encontrada", True, False, True, "") = False Then Exit Sub
                ' Because the list is sorted by contract, an equal first and last CT means only
                ' one contract was found, possibly with both a depositadas and a finalizadas row.
                ' It is then filled in and the search goes on. Otherwise the search stops, leaving
                ' the list for a double-click.
                If FInteiro(DvwContratos("CT", 0).Value) <> FInteiro(DvwContratos("CT", DvwContratos.RowCount - 1).Value) Then Exit Sub
                ContratoTxt.Text = CStr(FInteiro(DvwContratos("CT", 0).Value))
                PesquisarContrato()
            End If
            wUsuarioDep = FSqlStr(wpLogin, True, "")
            ' Resetting here keeps repeated searches from adding to the previous totals.
            wQtCorridas = 0 : wVrCorridas = 0
            TotalTxt.Text = ""
            DvwCorridas.Visible = False
            TransferirBtn.Enabled = False

            '===================================================================================================
            ' Montagem do select
            wSelect = String.Format(wSelectResumo, vbCrLf, wDataDe, wDataAte, wContrato)
            '----------------------------------------------------------------------------------------------------
            'fim da montagem do select
            '====================================================================================================
            If FDvwFill(DvwResumo, JalviRenSql.Connection, wSelect, "Nenhum corrida encontrada", True, False, True, "") Then
                '===================================================================================================
                ' Montagem do select
                wSelect = String.Format(wSelectCrf, vbCrLf, wDataDe, wDataAte, wContrato)
                '----------------------------------------------------------------------------------------------------
                'fim da montagem do select
                '====================================================================================================
                TransferirBtn.Enabled = FDvwFill(DvwCorridas, JalviRenSql.Connection, wSelect, "", True, False, True, "")
                ' Totals add the depositadas and finalizadas rows together, so 3 rides worth 100
                ' plus 2 worth 50 show as 5 rides worth 150. TransferirBtn was enabled just above
                ' only if the detail grid received rows.
                For Each Linha As DataGridViewRow In DvwResumo.Rows
                    wQtCorridas += FInteiro(DvwResumo("quant", Linha.Index).Value)
                    wVrCorridas += Fdecimal(DvwResumo("valor", Linha.Index).Value)
                Next
                TotalTxt.Visible = True
                TotalTxt.Text = String.Format("{0} corrida(s) / R$ {1}", Format(wQtCorridas, "###,##0"), Format(wVrCorridas, "###,###,##0.00"))
            End If
            ContratoTxt.SelectAll()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub DvwContratos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContratos.CellDoubleClick
        Try
            ' A double-click on the header row gives RowIndex -1.
            If e.RowIndex < 0 Then Exit Sub
            ContratoTxt.Text = CStr(FInteiro(DvwContratos("CT", e.RowIndex).Value))
            PesquisarCorridas()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub TransferirBtn_Click(sender As Object, e As EventArgs) Handles TransferirBtn.Click
        '-------------------------------------------------------------
        ' Deve transmitir para o faturamento
        '-------------------------------------------------------------
        Dim wPrestador, wTipoQru As Integer
        Dim wQru As Long
        Dim wStatus As String
        Const StatusTransferido = "01-Transferida"
        Dim wQtAtualizado As Integer = 0, wQtMarcado As Integer = 0

        Try
            If DvwCorridas.RowCount = 0 Then Exit Sub
            ' With nothing selected every row is processed, and confirmation is asked only when
            ' more than one row is selected.
            If DvwCorridas.SelectedRows.Count = 0 Then FDvwSelectAll(DvwCorridas)
            If DvwCorridas.SelectedRows.Count > 1 Then
                If FYesNo("Transfere as corridas selecionadas para o faturamento?", MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If
            ' Disabling the form blocks further clicks while the procedure runs once per row.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            For Each Linha As DataGridViewRow In DvwCorridas.SelectedRows
                wPrestador = FInteiro(DvwCorridas("prestador", Linha.Index).Value)
                wTipoQru = FInteiro(DvwCorridas("tipo QRU", Linha.Index).Value)
                wQru = FInteiro(DvwCorridas("QRU", Linha.Index).Value)
                wStatus = FTexto(DvwCorridas("status", Linha.Index).Value, 0)

                ' The procedure receives each row's prestador, tipo QRU and QRU plus the logged-in
                ' user; its scalar result becomes the row status.
                wUpdate = String.Format("exec JalviRenCrfVrDescontoCli @Prestador={0}, @TipoQru={1}, @Qru={2}, @Usuario={3}", _
                                        FSqlNumeric(wPrestador, "", True), FSqlNumeric(wTipoQru, "", True), FSqlNumeric(wQru, "", True), FSqlStr(wpLogin, True, ""))
                ' Only rows with an empty status reach the procedure, so rows already answered by
                ' an earlier click are not sent again; an empty answer counts as transferred.
                If wStatus = "" Then wStatus = CStr(FSqlExecuteScalar(wUpdate))
                If wStatus = "" Then wStatus = StatusTransferido
                ' Any status other than the transferred text counts as marked, and only that count
                ' decides whether the grid is refreshed.
                If wStatus = StatusTransferido Then wQtAtualizado += 1
                If wStatus <> StatusTransferido Then wQtMarcado += 1
                DvwCorridas("status", Linha.Index).Value = wStatus
            Next
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            DvwCorridas.ClearSelection()
            ' When every row came back transferred the search reruns; otherwise the grid stays so
            ' the returned statuses can be read.
            If wQtMarcado = 0 Then PesquisarCorridas()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFT1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the form's window state, pairing with the FFrmLoadWLS call in Load.
        FFrmSaveWLS(Me, "")
    End Sub
    ''' <summary>
    ''' Acts as a back button. From the detail view it returns to the contract list when that list
    ''' has more than one row, otherwise it resets the form. It closes the form only when the
    ''' details are hidden.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If DvwCorridas.Visible Then
            If DvwContratos.RowCount > 1 Then
                DvwResumo.Visible = False
                DvwCorridas.Visible = False
                DvwContratos.Visible = True
            Else
                Inicializar()
            End If
        Else
            Me.Close()
        End If
    End Sub
End Class
'FRMCRFT1-considerar mês ou quinzena anterior?;select '1'[Campo], 'mês'[Escolha] union select '2'[Campo], 'quinzena'[Escolha] order by 1;1
