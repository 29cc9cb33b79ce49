' Searches invoices in TB_FTR, either by contract or by invoice number, and lists them in
' DvwFaturas. From there the user can open one invoice's rides, add rides that are not yet
' invoiced, toggle its preview flag, or register or cancel it through a SOAP web service.
' Pesquisar fills the form-level fields wFtrEmpresa, wFtrContrato and wFtrFatura, and
' ExibirBoletosFatura, BoletosAfaturarBtn_Click and AdicionarBtn_Click read or overwrite them
' afterwards. iFatura remembers which grid row the ride list belongs to, so rides to invoice can
' only be listed after an invoice row has been shown. The preview batches run inside a transaction
' and return an empty string on success or a message otherwise, and only on success is the grid
' row patched in place.
Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    Private Sub Pesquisar()
        ' Returns "count|date": the number of this contract's invoices with FtrFaturamento on or
        ' after the start date, and the latest FtrFaturamento formatted dd/mm/yyyy (style 103), or
        ' an empty date part if the contract has none. {0} is a line break, {1} the contract and
        ' {2} the start date. The template has no comma after {1} or {2}, so the formatted values
        ' must carry the separator that the declare list needs.
        Const cSqlVrFluxoCaixa As String = "declare @Contrato     int={1}{0}        @FaturamentoP date={2}{0}        @FaturamentoU date=null,{0}        @QtFaturas   int=0{0}select  top 1 @FaturamentoU=FtrFaturamento from TB_FTR where FtrContrato=@Contrato order by FtrFaturamento desc{0}select  @QtFaturas=count(1) from TB_FTR where FtrContrato=@Contrato and FtrFaturamento>=@FaturamentoP{0}select ltrim(str(@QtFaturas))+'|'+case when @FaturamentoU is null then '' else convert(varchar(10), @FaturamentoU, 103) end"
        Dim wSqlFluxo, wStatus As String, aFtrEmitidaEm() As String, wFtrEmitidaEm As Date
        Try

            ' The preview button stays disabled until a row is clicked, and its caption follows
            ' the preview-only box.
            DvwPrevias.Visible = False : MarcarLiberarPreviaBtn.Text = If(SomentePreviasChk.Checked, cLiberarPrevia, cMarcarComoPrevia) : MarcarLiberarPreviaBtn.Enabled = False

            CrfContratoTxt.Text = ""
            STxtLostFocus(ContratoFaturaTxt) : ImprimirGerarPdfBtn.Enabled = False
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' Nothing below runs unless the Tag of ContratoFaturaTxt contains "|OK"; otherwise the
            ' grids keep their previous content.
            If ContratoFaturaTxt.Tag.ToString.Contains("|OK") Then
                FSqlExecuteScalar(wRetirarQuebrasDeLinhaDosDestinos)
                ' Index 1 means the text is an invoice number. If that number appears under
                ' several companies, the row with the latest FtrFaturamento decides the company.
                If PesquisarPorCbx.SelectedIndex = 1 Then
                    ' Dots are removed so that a masked number such as "12.345" is read as 12345.
                    wFtrFatura = FInteiro(ContratoFaturaTxt.Text.Replace(".", ""))
                    wSelect = String.Format("select top 1 FtrEmpresa from TB_FTR where FtrFatura={0} order by FtrFaturamento desc", wFtrFatura)
                    wFtrEmpresa = FInteiro(FSqlExecuteScalar(wSelect, JalviRenSql.Connection))
                    cFTR = New FTR(wFtrEmpresa, wFtrFatura)
                    ' A StatusLeitura of 0 is taken as "not found": the form is reset and the
                    ' search stops.
                    If cFTR.StatusLeitura = 0 Then Inicializar() : FSemErrosAlertas("Fatura inexistente", "") : Exit Sub
                    ' Sets the company without running its change handler.
                    AlterarEmpresaCbx(cFTR.Empresa)
                    wFtrContrato = cFTR.Contrato
                    ' In invoice mode the period starts on the day of the invoice's last change.
                    DePkr.Value = cFTR.DtHrAlt.Date : AtePkr.Value = cFTR.DtHrAlt.Date
                Else
                    ' Clearing wFtrFatura keeps a previously searched invoice number out of the
                    ' filters below.
                    wFtrContrato = FInteiro(ContratoFaturaTxt.Text.Replace(".", "")) : wFtrFatura = 0
                End If
                If wFtrContrato > 0 Then
                    cCLD = New CLD(wFtrContrato)
                    If cCLD.StatusLeitura = 0 Then FSemErrosAlertas("Contrato inexistente", "") : Exit Sub
                    ' Only in contract mode does the company combo follow the contract's company;
                    ' in invoice mode it was already set from the invoice.
                    If EmpresaCbx.SelectedIndex <> cCLD.Empresa And PesquisarPorCbx.SelectedIndex = 0 Then EmpresaCbx.SelectedIndex = cCLD.Empresa
                    wSqlFluxo = String.Format(cSqlVrFluxoCaixa, vbCrLf, FSqlNumeric(cCLD.Contrato, ",", True), FSqlData(DePkr.Value.Date, ","))
                    aFtrEmitidaEm = FTexto(FSqlExecuteScalar(wSqlFluxo), 0).Split("|"c)
                    ' When no invoice falls on or after the chosen start date, the start moves
                    ' back to the latest invoice's date so that invoice still shows. Example: "0|"
                    ' plus a date moves DePkr to that date, while "0|" alone means the contract
                    ' was never invoiced and the search stops.
                    If Val(aFtrEmitidaEm(0)) = 0 Then
                        If aFtrEmitidaEm(1) = "" Then
                            FMsg("Este contrato não possui nenhuma fatur", MessageBoxIcon.Warning) : Exit Sub
                        ElseIf Date.TryParse(aFtrEmitidaEm(1), wFtrEmitidaEm) Then
                            DePkr.Value = wFtrEmitidaEm
                        End If
                    End If
                    ' The end date is pushed a year and a day ahead so invoices dated in the
                    ' future are not cut off.
                    AtePkr.Value = Today.Date.AddDays(366)
                End If
                ' Company index 0 means none is selected, and without one no filter can be built.
                If EmpresaCbx.SelectedIndex = 0 Then FSemErrosAlertas("Selecione a empresa a ser consultada", "") : Exit Sub
                ' A general browse under the first label caption filters on the NF emission date;
                ' any other case filters on FtrFaturamento.
                If DeLbl.Text = aDeLbl(0) And wFtrContrato = 0 And wFtrFatura = 0 Then
                    wWhereDeAte = FPkrPeriodo("convert(date, FtrNfEmitidaEm)", DePkr, AtePkr, False, False)
                Else
                    wWhereDeAte = FPkrPeriodo("FtrFaturamento", DePkr, AtePkr, False, False)
                End If
                DvwBoletos.Visible = False : DvwAfaturar.Visible = False : BoletoPnl.Visible = False
                wFtrEmpresa = EmpresaCbx.SelectedIndex
                wFtrSituacao = DbtSituacaoCbx.SelectedIndex
                ' Each piece is prefixed with " and " only when something precedes it. Example:
                ' contract 123, invoice 0, situação 0 gives "FtrContrato=123"; the company filter
                ' is dropped because the contract already fixes it.
                wWhere = If(wFtrContrato = 0, String.Format("FtrEmpresa={0}", wFtrEmpresa), "")
                wWhere &= If(wFtrContrato = 0, "", If(wWhere = "", "", " and ") & String.Format("FtrContrato={0}", wFtrContrato))
                wWhere &= If(wFtrFatura = 0, "", If(wWhere = "", "", " and ") & String.Format("FtrFatura={0}", wFtrFatura))
                wWhere &= If(wFtrSituacao = 0, "", If(wWhere = "", "", " and ") & String.Format("DbtSituacao={0}", Val(wFtrSituacao)))
                ' No date range is applied when filtering open invoices, so open invoices of any
                ' date are listed.
                wWhere &= If(wFtrSituacao = EFtrSituacao.EmAberto, "", If(wWhere = "", "", If(wWhereDeAte = "", "", " and ")) & wWhereDeAte)
                ' Pending means not yet generated on the web, or cancelled there.
                If PendentesChk.Checked Then wWhere &= If(wWhere = "", "", " and ") & "FtrFaturamento>=@FaturamentoDe and (FtrGeradaWebPor is null or FtrCanceladaWebPor is not null)"
                ' VB's And binds tighter than Or. The preview filter therefore applies on a
                ' general browse or whenever preview-only is ticked, so a direct contract or
                ' invoice search without that box shows previews and regular invoices together.
                If wFtrContrato = 0 And wFtrFatura = 0 Or SomentePreviasChk.Checked Then wWhere &= If(wWhere = "", "", " and ") & If(SomentePreviasChk.Checked, "FtrPrevia=1", "FtrPrevia is null")
                ' Contract searches sort by billing date, emission-date browses by NF emission,
                ' and the rest by invoice number, newest first.
                wOrderBy = If(wFtrContrato = 0, If(wFtrFatura = 0 And DeLbl.Text = aDeLbl(0), "FtrNfEmitidaEm desc", "FtrFatura desc"), "FtrFaturamento desc")
                wSelect = String.Format(wFtrSelect, vbCrLf, FSqlData(wFaturamentoWebDe, ","), wWhere, wOrderBy)
                ' FDvwFill reports whether rows were loaded. The web register and cancel columns
                ' show only for users allowed to use them.
                If FDvwFill(DvwFaturas, wSelect, wFtrStyle, "Nenhuma fatura encontrada", "", True) Then
                    DvwFaturas.Columns("reg web").Visible = PodeRegistrarFaturaNaEvraVex : DvwFaturas.Columns("canc web").Visible = PodeCancelarFaturaNaEvraVex
                    If wFtrContrato <> 0 Then If EmpresaCbx.SelectedIndex <> wFtrEmpresa Then EmpresaCbx.SelectedIndex = FInteiro(DvwFaturas("empresa", 0).Value)
                    wQuantFaturas = DvwFaturas.RowCount
                    wQuantBoletos = 0
                    wValorBoletos = 0
                    ' Totals for the status line: ride count and ride value over all listed
                    ' invoices.
                    For I = 0 To DvwFaturas.RowCount - 1
                        wQuantBoletos += FInteiro(DvwFaturas("boletos", I).Value)
                        wValorBoletos += Fdecimal(DvwFaturas("vr.corridas", I).Value)
                    Next
                    ' Example: 3 invoices worth 1500,00 with 40 rides reads "3 faturas 1.500,00 |
                    ' 40 boletos", with the mask helpers deciding the exact number format.
                    wStatus = String.Format("{0} faturas {1} | {2} boletos", wQuantFaturas, FdecimalMask(wValorBoletos, True, True, 0), FInteiroMask(wQuantBoletos, 0, False))
                    FTxtTextoCor(StatusTxt, wStatus, Color.LightGreen, True)
                    ImprimirGerarPdfBtn.Enabled = True
                    ' A single result opens its rides at once, which also sets iFatura and the
                    ' shared company and invoice fields.
                    If DvwFaturas.RowCount = 1 Then ExibirBoletosFatura(0)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GerarPdfChk_CheckedChanged(sender As Object, e As EventArgs) Handles GerarPdfChk.CheckedChanged
        ' Protocols belong to printing and e-mail to PDF generation. A box that becomes disabled
        ' is also unchecked so a hidden choice is not carried into the run.
        ProtocolosChk.Enabled = Not GerarPdfChk.Checked : EnviarEmailChk.Enabled = GerarPdfChk.Checked
        If Not ProtocolosChk.Enabled Then ProtocolosChk.Checked = False
        If Not EnviarEmailChk.Enabled Then EnviarEmailChk.Checked = False
        ImprimirGerarPdfBtn.Text = If(GerarPdfChk.Checked, "&3-Gerar PDF", "&3-Imprimir")
    End Sub

    Private Sub SomentePreviasChk_CheckedChanged(sender As Object, e As EventArgs) Handles SomentePreviasChk.CheckedChanged
        ' Bank slips are not produced for previews, so the option is cleared while preview-only is
        ' on.
        BoletosBancariosChk.Enabled = Not SomentePreviasChk.Checked
        If Not BoletosBancariosChk.Enabled Then BoletosBancariosChk.Checked = False
    End Sub

    Private Sub MarcarLiberarPreviaBtn_Click(sender As Object, e As EventArgs) Handles MarcarLiberarPreviaBtn.Click
        ' Exactly one selected row is required; the row's prévia cell decides which of the two
        ' directions is offered.
        If DvwFaturas.SelectedRows.Count <> 1 Then FMsg("Selecione apenas uma fatura/prévia para alteração", MessageBoxIcon.Warning) : Exit Sub
        If FBoolean(DvwFaturas("prévia", DvwFaturas.SelectedRows(0).Index).Value) Then
            If PodeLiberarPrevia Then
                LiberarPrevia()
            Else
                FMsg("Você não tem permissão para liberar prévias", MessageBoxIcon.Warning)
            End If
        Else
            If PodeMarcarFaturaComoPrevia Then
                MarcarComoPrevia()
            Else
                FMsg("Você não tem permissão para marcar faturas como prévia", MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    Private Sub LiberarPrevia()
        ' Checks run in this order: invoice or debit missing (situação null from the left join),
        ' debit not open (situação other than 1), already released. Otherwise FtrPrevia is
        ' cleared, the billing date is stamped with the current time, and the due date is replaced
        ' in TB_FTR and TB_DBT only when @Vencimento is not null. The "FtrPrevia=1" guard on the
        ' update keeps a concurrent release from applying twice. The batch returns '' on success,
        ' a message otherwise, and rolls back on error.
        Const cSqlUpdate As String = "begin try{0}    begin tran{0}        declare @Empresa     tinyint={1}{0}                @Fatura      int={2}{0}                @Vencimento  date={3}{0}                @FaturadoPor varchar(50)={4}{0}                @FaturadoEm  datetime=SysDateTime(),{0}                @Previa      bit,{0}                @Situacao    tinyint{0}{0}        select @Previa=FtrPrevia, @Situacao=DbtSituacao from TB_FTR{0}               left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}               where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}{0}        if @Situacao is null{0}            select 'Fatura inexistente'{0}        else if @Situacao<>1{0}                 select 'Fatura não está em aberto'{0}             else if @Previa is null{0}                      select 'Prévia já liberada'{0}                  else{0}                      begin{0}                          update TB_FTR set FtrPrevia=NULL, FtrFaturamento=@FaturadoEm, FtrVencimento=IsNull(@Vencimento, FtrVencimento), FtrDtHrAlt=@FaturadoEm,{0}                                 FtrUsuarioFat=@FaturadoPor, FtrUsuarioAlt=@FaturadoPor where FtrEmpresa=@Empresa and FtrFatura=@Fatura and FtrPrevia=1{0}                          if @Vencimento is not null update TB_DBT set DbtVencimento=@Vencimento where DbtEmpresa=@Empresa and DbtTipo=1 and DbtDocumento=@Fatura{0}                          select ''{0}                      end{0}        commit tran{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível realizar a alteração'{0}end catch"
        Dim wLinhaSel As Integer, wSelect As String, wEmpresa, wContrato, wFatura As Integer, wPrevia As Boolean, wVencimento As Date
        Try
            wLinhaSel = DvwFaturas.SelectedRows(0).Index
            wEmpresa = FInteiro(DvwFaturas("empresa", wLinhaSel).Value)
            wContrato = FInteiro(DvwFaturas("contrato", wLinhaSel).Value)
            wFatura = FInteiro(DvwFaturas("fatura", wLinhaSel).Value)
            wPrevia = FBoolean(DvwFaturas("prévia", wLinhaSel).Value)
            ' The new due date comes from the contract; the grid shows it only when it is not
            ' Nothing, that is not Date.MinValue.
            wVencimento = CLD.ProximoVencimento(wContrato, Date.MinValue)
            ' The grid flag is checked again because the button state may be stale.
            If wPrevia Then
                wSelect = String.Format(cSqlUpdate, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wFatura, ",", True), FSqlData(wVencimento, ","), FSqlStr(wpLogin, True, ","))
                ' An empty result means success; only then are the button and the grid row
                ' patched, avoiding a new search.
                If FSemErrosAlertas(FSqlExecuteScalar(wSelect, JalviRenSql.Connection), "") Then
                    MarcarLiberarPreviaBtn.Text = cMarcarComoPrevia : MarcarLiberarPreviaBtn.Enabled = PodeMarcarFaturaComoPrevia
                    If wVencimento <> Nothing Then DvwFaturas("vencimento", wLinhaSel).Value = wVencimento.ToShortDateString
                    DvwFaturas("prévia", wLinhaSel).Value = False
                    FMsg("Prévia liberada com sucesso", MessageBoxIcon.Warning)
                End If
            Else
                FMsg("Não marcada como prévia", MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub MarcarComoPrevia()
        ' Checks in order: missing, not open, contract does not generate previews (CldPrevia
        ' null), title already registered at the bank, already a preview. Otherwise FtrPrevia is
        ' set and a TB_OCR entry is logged. ltrim(str()) strips str's padding, so company 2 and
        ' invoice 1500 give the key "2|1500". The "FtrPrevia is null" guard stops a second
        ' concurrent mark.
        Const cSql As String = "begin try{0}    begin tran{0}        declare @Empresa    tinyint={1}{0}                @Fatura     int={2}{0}                @MarcadoPor varchar(50)={3}{0}                @MarcadoEm  datetime=SysDateTime(),{0}                @CldPrevia  bit,{0}                @Previa     bit,{0}                @Registrado bit,{0}                @Situacao   tinyint,{0}                @Tabela     varchar(64)='TB_FTR',{0}                @Chave      varchar(256),{0}                @Ocorrencia varchar(max)='Fatura marcada como prévia'{0}{0}        select  @CldPrevia=CldPrevia, @Previa=FtrPrevia, @Registrado=DbtRegistrado, @Situacao=DbtSituacao from TB_FTR{0}                left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}                left join TB_CLD on CldContrato=FtrContrato{0}                where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}{0}        if @Situacao is null{0}            select 'Fatura inexistente'{0}        else if @Situacao<>1{0}                 select 'Fatura não está em aberto'{0}        else if @CldPrevia is null{0}                 select 'Este contrato não gera prévias'{0}        else if @Registrado=1{0}                 select 'Título registrado em banco'{0}        else if @Previa=1{0}                 select 'Fatura já marcada como prévia'{0}             else{0}                 begin{0}                     update TB_FTR set FtrPrevia=1, FtrDtHrAlt=@MarcadoEm, FtrUsuarioAlt=@MarcadoPor{0}                            where FtrEmpresa=@Empresa and FtrFatura=@Fatura and FtrPrevia is null{0}                     set @Chave=ltrim(str(@Empresa))+'|'+ltrim(str(@Fatura)){0}{0}                     insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values{0}                                   (@Tabela, @Chave, @MarcadoEm, @MarcadoPor, @Ocorrencia){0}                     select ''{0}                 end{0}{0}        commit tran{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível realizar a alteração'{0}end catch"
        Dim wLinhaSel As Integer, wSelect As String, wEmpresa, wFatura As Integer, wPrevia As Boolean
        Try
            wLinhaSel = DvwFaturas.SelectedRows(0).Index
            wEmpresa = FInteiro(DvwFaturas("empresa", wLinhaSel).Value)
            wFatura = FInteiro(DvwFaturas("fatura", wLinhaSel).Value)
            wPrevia = FBoolean(DvwFaturas("prévia", wLinhaSel).Value)
            If Not wPrevia Then
                wSelect = String.Format(cSql, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wFatura, ",", True), FSqlStr(wpLogin, True, ","))
                If FSemErrosAlertas(FSqlExecuteScalar(wSelect, JalviRenSql.Connection), "") Then
                    ' After marking, the same button now offers release, enabled only for users
                    ' allowed to release.
                    MarcarLiberarPreviaBtn.Text = cLiberarPrevia : MarcarLiberarPreviaBtn.Enabled = PodeLiberarPrevia
                    DvwFaturas("prévia", wLinhaSel).Value = True
                    FMsg("Marcada como prévia com sucesso", MessageBoxIcon.Warning)
                End If
            Else
                FMsg("Não marcada como prévia", MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub AlterarEmpresaCbx(iEmpresa As Integer)
        ' The handler is detached while the index is set from code so its own side effects do not
        ' run, then attached again.
        RemoveHandler EmpresaCbx.SelectedIndexChanged, AddressOf EmpresaCbx_SelectedIndexChanged
        EmpresaCbx.SelectedIndex = iEmpresa
        AddHandler EmpresaCbx.SelectedIndexChanged, AddressOf EmpresaCbx_SelectedIndexChanged
    End Sub

    ''' <summary>Lists the rides of the invoice on row RowIndex of DvwFaturas in DvwBoletos (wCrfSelect).</summary>
    Private Sub ExibirBoletosFatura(RowIndex As Integer)
        Try
            ' An out-of-range row is ignored, which leaves iFatura and the shared fields
            ' unchanged.
            If RowIndex < 0 Or RowIndex >= DvwFaturas.RowCount Then Exit Sub
            ' Recorded for BoletosAfaturarBtn_Click, and AdicionarBtn_Click then works on the
            ' company and invoice set here.
            iFatura = RowIndex
            wFtrEmpresa = FInteiro(DvwFaturas("empresa", RowIndex).Value)
            wFtrFatura = FInteiro(DvwFaturas("fatura", RowIndex).Value)
            ' The cell handler stays off while the grid fills so it does not run for each
            ' intermediate current cell. It is called once by hand afterwards to load the first
            ' ride into the panel.
            RemoveHandler DvwBoletos.CurrentCellChanged, AddressOf DvwBoletos_CurrentCellChanged
            DvwAfaturar.Visible = False : DvwEmail.Visible = False
            ' In wCrfSelect, {1} receives the where clause and {2} the order by.
            wSelect = String.Format(wCrfSelect, vbCrLf, $"CrfEmpresaFtr={wFtrEmpresa} and CrfFatura={wFtrFatura}", "CrfCc, CrfData, CrfInicio")
            BoletoPnl.Visible = FDvwFill(DvwBoletos, wSelect, "", "Nenhum boleto encontrado", "", True)
            If BoletoPnl.Visible Then
                AddHandler DvwBoletos.CurrentCellChanged, AddressOf DvwBoletos_CurrentCellChanged
                DvwBoletos_CurrentCellChanged(DvwBoletos, EventArgs.Empty)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Shows the current ride of DvwBoletos in BoletoPnl and keeps its values for GravarBtn (the ...Ant fields).</summary>
    Private Sub DvwBoletos_CurrentCellChanged(sender As Object, e As EventArgs)
        ' CurrentCell is Nothing when the grid is empty or being cleared.
        If DvwBoletos.CurrentCell Is Nothing Then Exit Sub
        wCrfRowIndex = DvwBoletos.CurrentCell.RowIndex
        wCrfVoucherAnt = FTexto(DvwBoletos("voucher/boleto", wCrfRowIndex).Value)
        ' A null date shows as blank instead of failing in CDate.
        wCrfDataAnt = If(IsDBNull(DvwBoletos("data", wCrfRowIndex).Value), "", CDate(DvwBoletos("data", wCrfRowIndex).Value).ToShortDateString)
        wCrfInicioAnt = FTexto(DvwBoletos("início", wCrfRowIndex).Value, 5).Trim
        wCrfTerminoAnt = FTexto(DvwBoletos("término", wCrfRowIndex).Value, 5).Trim
        wCrfKmTotalAnt = FTexto(DvwBoletos("km", wCrfRowIndex).Value)
        wCrfMatriculaAnt = FTexto(DvwBoletos("matrícula", wCrfRowIndex).Value)
        wCrfCcAnt = FTexto(DvwBoletos("cc", wCrfRowIndex).Value)
        wCrfUsuarioAnt = FTexto(DvwBoletos("usuário", wCrfRowIndex).Value)
        wCrfOrigemAnt = FTexto(DvwBoletos("origem", wCrfRowIndex).Value)
        wCrfDestinoAnt = FTexto(DvwBoletos("destino", wCrfRowIndex).Value)
        wCrfExtra1Ant = FTexto(DvwBoletos("extra1", wCrfRowIndex).Value)
        wCrfExtra2Ant = FTexto(DvwBoletos("extra2", wCrfRowIndex).Value)
        CrfVoucherTxt.Text = wCrfVoucherAnt : CrfDataTxt.Text = wCrfDataAnt
        CrfInicioTxt.Text = wCrfInicioAnt : CrfTerminoTxt.Text = wCrfTerminoAnt : CrfKmTotalTxt.Text = wCrfKmTotalAnt
        CrfMatriculaTxt.Text = wCrfMatriculaAnt : CrfCcTxt.Text = wCrfCcAnt : CrfUsuarioTxt.Text = wCrfUsuarioAnt
        CrfOrigemTxt.Text = wCrfOrigemAnt : CrfDestinoTxt.Text = wCrfDestinoAnt
        CrfExtra1Txt.Text = wCrfExtra1Ant : CrfExtra2Txt.Text = wCrfExtra2Ant
    End Sub

    ''' <summary>Clicking an invoice lists its rides and enables the preview button for it.</summary>
    Private Sub DvwFaturas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwFaturas.CellClick
        ' Header clicks come with row -1.
        If e.RowIndex < 0 Then Exit Sub
        ExibirBoletosFatura(e.RowIndex)
        ' The button is enabled according to the current mode: release in preview-only mode,
        ' marking otherwise.
        MarcarLiberarPreviaBtn.Enabled = If(SomentePreviasChk.Checked, PodeLiberarPrevia, PodeMarcarFaturaComoPrevia)
    End Sub

    ''' <summary>Lists in DvwAfaturar the contract's rides not yet invoiced (situação 3 or 4); without "FRMFTRC1-boletos a faturar independente da data", only those of the invoice's period.</summary>
    Private Sub BoletosAfaturarBtn_Click(sender As Object, e As EventArgs) Handles BoletosAfaturarBtn.Click
        Try
            ' Works on the invoice last opened by ExibirBoletosFatura; nothing happens before one
            ' has been shown.
            If iFatura < 0 Or iFatura >= DvwFaturas.RowCount Then Exit Sub
            wFtrContrato = FInteiro(DvwFaturas("contrato", iFatura).Value)
            ' Rides are limited to the invoice's "faturado de" to "faturado até" period unless the
            ' user may add rides regardless of date.
            Dim wDeAte As String = If(BoletosAFaturarIndependenteDaData, "", $" and CrfData between {FSqlData(DvwFaturas("faturado de", iFatura).Value, "")} and {FSqlData(DvwFaturas("faturado até", iFatura).Value, "")}")
            ' isnull(CrfFatura,0)=0 treats a null and a zero invoice number alike as not invoiced.
            wSelect = String.Format(wCrfSelect, vbCrLf, $"CrfContrato={wFtrContrato} and isnull(CrfFatura,0)=0 and CrfSituacao in (3,4){wDeAte}", "CrfData, CrfInicio")
            DvwBoletos.Visible = False : DvwEmail.Visible = False
            DvwAfaturar.Visible = FDvwFill(DvwAfaturar, wSelect, "", "Nenhum boleto a faturar", "", True)
            AdicionarBtn.Enabled = DvwAfaturar.Visible And PodeAdicionarVouchersEmFaturas
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Adds the rides selected in DvwAfaturar to the invoice shown, the reverse of RetirarDaFaturaBtn: TB_FTR and TB_DBT values,
    ''' the ride (situação 5, as invoicing leaves it), TB_OCR; then the taxes.</summary>
    Private Sub AdicionarBtn_Click(sender As Object, e As EventArgs) Handles AdicionarBtn.Click
        ' For one ride: it is used only if it is still uninvoiced and in situação 3 or 4, and its
        ' value is the fare minus the client discount. Provider 1 splits by prefix (up to 999 goes
        ' to FtrVrEmpresa1, above to FtrVrEmpresa2); any other provider goes to FtrVrConveniadas.
        ' Example: provider 1, prefix 1200, fare 50, discount 5 adds 45 to FtrVrEmpresa2.
        ' FtrTributosOk is reset so taxes are recomputed. The batch returns 1 when added, 0 when
        ' not found, and -1 after a rollback.
        Const cSql As String = "begin try{0}    begin tran{0}        declare @Encontrado char(3)='NÃO', @VrCorrida numeric(12,2), @Prefixo smallint{0}" &
            "        select @Encontrado='SIM', @VrCorrida=CrfVrCorrida-isnull(CrfVrDescontoCli,0), @Prefixo=CrfPrefixo from TB_CRF{0}" &
            "               where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfContrato=@Contrato and isnull(CrfFatura,0)=0 and CrfSituacao in (3,4){0}" &
            "        if @Encontrado='SIM'{0}            begin{0}" &
            "                update TB_FTR set FtrQtBoletos+=1, FtrVrCorridas+=@VrCorrida, FtrVrLiquido+=@VrCorrida, FtrTributosOk=NULL, FtrDtHrAlt=SysDateTime(),{0}" &
            "                       FtrVrEmpresa1+=case when @Prestador=1 and @Prefixo<=999 then @VrCorrida else 0 end, FtrVrEmpresa2+=case when @Prestador=1 and @Prefixo>999 then @VrCorrida else 0 end,{0}" &
            "                       FtrVrConveniadas+=case when @Prestador=1 then 0 else @VrCorrida end where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}" &
            "                update TB_DBT set DbtVrDebito+=@VrCorrida, DbtAlterado=1 where DbtEmpresa=@Empresa and DbtTipo=1 and DbtDocumento=@Fatura{0}" &
            "                update TB_CRF set CrfEmpresaFtr=@Empresa, CrfFatura=@Fatura, CrfSituacao=5 where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
            "                insert into TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_FTR', @OcrChave, SysDateTime(), @OcrUsuario, @OcrOcorrencia){0}" &
            "                select 1{0}            end{0}        else{0}            select 0{0}        commit tran{0}end try{0}begin catch{0}    rollback tran{0}    select -1{0}end catch"
        Try
            If Not PodeAdicionarVouchersEmFaturas Then FSemErrosAlertas("Você não tem permissão para adicionar corridas em faturas") : Exit Sub
            Dim lLinhas = FDvwSelectedRows(DvwAfaturar)
            If lLinhas.Count = 0 Then FMsg("Selecione as corridas a adicionar", MessageBoxIcon.Exclamation) : Exit Sub
            ' The default button is No, so pressing Enter does not add anything.
            If FYesNo($"Adicionar {lLinhas.Count} corrida{If(lLinhas.Count = 1, "", "s")} à fatura {wFtrFatura}?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Dim wAdicionadas As Integer = 0
            ' Each ride runs in its own transaction, so a failure leaves rides added earlier in
            ' place.
            For Each wLinha In lLinhas
                Dim wPrestador = FInteiro(DvwAfaturar("prestador", wLinha).Value), wTipoQru = FInteiro(DvwAfaturar("tipo qru", wLinha).Value), wQru = FInteiro(DvwAfaturar("qru", wLinha).Value)
                ' String.Format only inserts line breaks; every value goes in as a command
                ' parameter.
                Using wCmd As New SqlClient.SqlCommand(String.Format(cSql, vbCrLf), JalviRenSql.Connection)
                    With wCmd.Parameters
                        .AddWithValue("@Empresa", wFtrEmpresa) : .AddWithValue("@Fatura", wFtrFatura) : .AddWithValue("@Contrato", wFtrContrato)
                        .AddWithValue("@Prestador", wPrestador) : .AddWithValue("@TipoQru", wTipoQru) : .AddWithValue("@Qru", wQru)
                        ' Example: company 1, invoice 1234, contract 56, ride 1/2/789 gives
                        ' "1|001234|000056|1|2|789 (corrida)".
                        .AddWithValue("@OcrChave", $"{wFtrEmpresa}|{wFtrFatura.ToString.PadLeft(6, "0"c)}|{wFtrContrato.ToString.PadLeft(6, "0"c)}|{wPrestador}|{wTipoQru}|{wQru} (corrida)")
                        .AddWithValue("@OcrUsuario", wpLogin)
                        .AddWithValue("@OcrOcorrencia", $"Empresa {wFtrEmpresa} / Fatura {wFtrFatura} / Contrato {wFtrContrato} / Corrida {wPrestador},{wTipoQru},{wQru} adicionada à fatura")
                    End With
                    ' A 0 result, for a ride already invoiced or no longer eligible, is skipped
                    ' without a message.
                    Dim wResultado = FInteiro(wCmd.ExecuteScalar())
                    If wResultado > 0 Then wAdicionadas += 1
                    If wResultado < 0 Then FSemErrosAlertas($"Não foi possível adicionar a corrida {wQru}")
                End Using
            Next
            ' Taxes are recalculated only when at least one ride was added.
            If wAdicionadas > 0 Then FTR.FFtrVerificarTributos(wFtrEmpresa, wFtrFatura, wpLogin)
            ' Searching again by invoice number reloads the grid with the new totals.
            PesquisarPorCbx.SelectedIndex = 1
            ContratoFaturaTxt.Text = wFtrFatura
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>A double-click on "registrar" (column "reg web") or "cancelar" ("canc web") registers or cancels the invoice at
    ''' EvraVex: the XML that wFaturaRegistraXml/wFaturaCancelaXml build goes to the web service (WsFaturaSoapClient of the settings).</summary>
    Private Sub DvwFaturas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwFaturas.CellDoubleClick
        Try
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            ' The action is read from the cell text, so only cells showing "registrar" or
            ' "cancelar" in their own column proceed.
            Dim wColuna = DvwFaturas.Columns(e.ColumnIndex).Name, wAcao = FTexto(DvwFaturas(e.ColumnIndex, e.RowIndex).Value, 0)
            If Not ((wColuna = "reg web" And wAcao = "registrar") Or (wColuna = "canc web" And wAcao = "cancelar")) Then Exit Sub
            Dim wContrato = FInteiro(DvwFaturas("contrato", e.RowIndex).Value), wFatura = FInteiro(DvwFaturas("fatura", e.RowIndex).Value)
            If FYesNo($"{If(wAcao = "registrar", "Registrar", "Cancelar")} a fatura {wFatura} na EvraVex?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Dim aXml = If(wAcao = "registrar", wFaturaRegistraXml, wFaturaCancelaXml)
            ' Element 0 of the chosen array is the SQL template that builds the XML; its slots
            ' take contract, invoice, branch, password and login.
            Dim lXml = FSqlStringList(String.Format(aXml(0), vbCrLf, FSqlNumeric(wContrato, ","), FSqlNumeric(wFatura, ","), FSqlStr(cdFilial, True, ","), FSqlStr(dsSenha, True, ","), FSqlStr(wpLogin, True, ",")), "")
            ' An empty result or a first line starting with "ERRO" stops the call and shows that
            ' text.
            If lXml.Count = 0 OrElse lXml(0).StartsWith("ERRO") Then FSemErrosAlertas(If(lXml.Count = 0, "ERRO: fatura inexistente", lXml(0))) : Exit Sub
            ' The XML lines are joined with CRLF into the payload sent to the service.
            sbSoapXML = New Text.StringBuilder(String.Join(vbCrLf, lXml))
            Dim wCliente As New EvraVexFatura.WsFaturaSoapClient(wEndpointName, wEndpointAddress)
            wObStatus = If(wAcao = "registrar", wCliente.FaturaRegistra(sbSoapXML.ToString), wCliente.FaturaCancela(sbSoapXML.ToString))
            wCliente.Close()
            ' A status of 1 is shown as information, anything else as a warning, with the
            ' service's message.
            FMsg($"EvraVex: {wObStatus.Msg}", If(wObStatus.Status = 1, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
            ' The search runs again so the register and cancel cells reflect the new state.
            Pesquisar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
