Imports System.Data.SqlClient
Imports System.Text

Public Class FRMPGPI1
    ''' <summary>
    ''' Scratch buffers shared by every method; each query or update overwrites the text of the one
    ''' before, so none of them can be relied on after another call.
    ''' </summary>
    Dim wSelect, wUpdate, wStatus As String
    '
    'Select da Frm
    Dim wSelectFaturas As String = "declare @PagamentoDe  date={1}{0}" &
        "        @PagamentoAte date={2}{0}{0}" &
        "select  FtrFatura[fatura], DbtPagamento[recebida em], DbtVrDebito[vr.fatura], FtrQtBoletos[qt.corridas]," &
        "{0}        FtrVrCorridas[vr.corridas], FtrContrato[contrato], CldNome[razão social] from TB_FTR{0}" &
        "        left join TB_CLD on CldContrato=FtrContrato{0}" &
        "        left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtDocumento=FtrFatura{0}" &
        "        where /*isnull(FtrRepasse,0)=0 and*/ DbtSituacao=2 and DbtPagamento between @PagamentoDe and @PagamentoAte{0}" &
        "        order by DbtPagamento, FtrFatura{0}"
    ''' <summary>
    ''' Groups the finished rides (CrfSituacao=5) of the invoices in the {1} list by depositor.
    ''' vr.taxa and vr.líquido come back as 0.00 placeholders that Pesquisar fills row by row. For
    ''' example, a vr.bruto of 1000.00 gives an INSS base of 200.00 and an IRRF base of 600.00.
    ''' </summary>
    Dim wSelectResumo As String = "select *, convert(numeric(12,2), [vr.bruto]*0.20)[base INSS 20%], convert(numeric(12,2), [vr.bruto]*0.60)[base IRRF 60%] " &
        "from{0}" &
        "      (select DptTpDepositante[tp.dep], DptPrefixo[prefixo], DptMatricula[matrícula], isnull(MtrNome, CldNome)[depositante]," &
        "{0}       MtrCpfCnpj[CPF], MtrInss[NIT], count(1)[qt.vouchers], sum(CrfVrCorrida)[vr.bruto], 0.00[vr.taxa], 0.00[vr.líquido] from TB_CRF{0}" &
        "       left join TB_DPT on DptDeposito=CrfDeposito{0}" &
        "       left join TB_MTR on DptTpDepositante=1 and MtrMatricula=DptMatricula{0}" &
        "       left join TB_CLD on DptTpDepositante=2 and CldContrato=DptMatricula{0}" &
        "       where CrfSituacao=5 and CrfFatura in ({1}){0}" &
        "       group by DptTpDepositante, DptMatricula, DptPrefixo, MtrNome, MtrCpfCnpj, MtrInss, CldNome) as TMP{0}" &
        "       order by [tp.dep], [prefixo], [matrícula]{0}"
    ''' <summary>
    ''' Lists the rides of one depositor within the selected invoices. {3} is a quoted image prefix
    ''' joined to IblUrl; a ride with no TB_IBL row yields a null sum, which isnull turns into ''.
    ''' The empresa column reads "123-Name" for contract 123 with a fantasy name, or just "123"
    ''' without a TB_CLD row.
    ''' </summary>
    Dim wSelectBoletos As String = "declare @TpDepositante tinyint={1}{0}" &
        "        @Matricula     int={2}{0}{0}" &
        "select ltrim(str(CrfContrato))+isnull('-'+CldNomeFantasia,'')[empresa], CrfFatura[fatura], CrfData[data]," &
        "{0}       CrfInicio[hora], CrfVoucher[voucher], CrfQru[qru], CrfVrCorrida[vr.corrida]," &
        "{0}       CrfDeposito[depósito], isnull({3}+IblUrl,'')[url] from TB_CRF{0}" &
        "       left join TB_DPT on DptDeposito=CrfDeposito{0}" &
        "       left join TB_CLD on CldContrato=CrfContrato{0}" &
        "       left join TB_IBL on IblId=CrfId{0}" &
        "       where CrfSituacao=5 and DptTpDepositante=@TpDepositante and DptMatricula=@Matricula and{0}" &
        "             CrfFatura in ({4}){0}" &
        "       order by CldContrato, CrfFatura, CrfData, CrfInicio, CrfQru{0}"
    '
    Dim wPcTaxaAdm As Decimal
    ''' <summary>
    ''' Totals of DvwFaturas in the order of the column list given to FDvwSoma: index 0 is the
    ''' invoice count, 1 the invoice value, 2 the ride count and 3 the ride value.
    ''' </summary>
    Dim aTotais() As Decimal
    ''' <summary>
    ''' Comma-separated invoice numbers from DvwFaturas, spliced into the IN (...) of wSelectResumo
    ''' and wSelectBoletos; Pesquisar clears it before each search.
    ''' </summary>
    Dim wFaturas As String
    '
    Dim wRepassar As String
    Dim wTpDepositante, wPrefixo, wMatricula As Integer
    Dim HeadHtml, wHeadHtml As String
    ''' <summary>
    ''' Accumulates the whole HTML document across FMontarRecibo calls; Imprimir creates it fresh
    ''' and closes it with FimDoHtml.
    ''' </summary>
    Dim RecibosHtml As StringBuilder
    Dim wReciboHtml As String
    Dim CabPaginaHtml, wCabPaginaHtml As String
    ''' <summary>
    ''' Makes only the first FMontarRecibo call of a print run emit the HTML head.
    ''' </summary>
    Dim PrimeiroRecibo As Boolean
    Dim wBoletosPorPagina As Integer
    ''' <summary>
    ''' Closes the current ride table and inserts an element whose .FF class forces a page break
    ''' when printed.
    ''' </summary>
    Dim FimDePagina As String = "    </table>" & vbCrLf &
        "    <p class=""FF"" />" & vbCrLf
    Dim UltimoRecibo As String =
        "    </table>" & vbCrLf &
        "  </body>" & vbCrLf &
        "</html>" & vbCrLf
    Dim FimDoHtml As String = "  </body>" & vbCrLf &
        "</html>"
    ''' <summary>
    ''' Row indexes of DvwResumo to print, filled in Imprimir from the selected rows.
    ''' </summary>
    Dim lRowIndexResumo As List(Of Long)
    '
    Dim wReciboDe, wReciboAte As Integer
    Dim wReciboDeStr As String
    ''' <summary>
    ''' Row of DvwBoletos whose image is shown; -1 forces the next current-cell change to load an
    ''' image even for row 0.
    ''' </summary>
    Dim RowIndexBoletoAtual As Integer
    Dim wDadosRepasse As String
    ''' <summary>
    ''' Fields of a TB_OCR ocorrência split on '|': repasse date, receipt-from date, receipt-to
    ''' date, first receipt, last receipt, invoice count and invoice value.
    ''' </summary>
    Dim aDadosRepasse() As String
    Dim wRepasse As Date
    Dim wQtRepasse, wNrRepasse As Integer
    Dim wRecebimentoDeAnterior, wRecebimentoAteAnterior As Date
    ''' <summary>
    ''' True while Pesquisar runs a new repasse; ExibirRepasse checks it so grid events fired by
    ''' RepassesRealizados do not overwrite the pickers.
    ''' </summary>
    Dim NovoRepasse As Boolean
    '
    Dim nRepasse, nRecebimentoDe, nRecebimentoAte As Date
    ''' <summary>
    ''' Values captured from the controls when a new repasse starts, kept apart from the w* fields
    ''' that DadosRepasse overwrites.
    ''' </summary>
    Dim nReciboDe, nReciboAte, nQtFaturas As Integer
    Dim nVrFaturas As Decimal
    '
    Dim wErros As String
    ''' <summary>
    ''' Inserts the repasse record inside a transaction. It first looks for an existing key, so the
    ''' same repasse date is never stored twice. The batch returns '' on success, or a message when
    ''' the key exists or the catch rolls back, and FSemErrosAlertas treats any non-empty text as an
    ''' error. Each of {1} to {3} receives a quoted value followed by a comma to continue the
    ''' declare list.
    ''' </summary>
    Dim wInsertOcr As String = "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Tabela     varchar(64)='DIVERSOS',{0}" &
        "            @Chave      varchar(256)={1}{0}" &
        "            @DataHora   datetime=SysDateTime(),{0}" &
        "            @Usuario    varchar(50)={2}{0}" &
        "            @Ocorrencia varchar(max)={3}{0}" &
        "            @Status     varchar(max)=''{0}{0}" &
        "    select  top 1 @Status='Já foi realizado repasse nesta data' from TB_OCR where OcrTabela=@Tabela and OcrChave=@Chave{0}" &
        "    if @Status='' insert TB_OCR values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}" &
        "    select @Status{0}" &
        "    commit tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível gravar as informações'{0}" &
        "end catch{0}"
    ''' <summary>
    ''' Keys are 'FRMPGPI1-repasse ' plus yyyy-MM-dd, so string order equals date order and a like
    ''' 'yyyy-MM%' pattern selects one month.
    ''' </summary>
    Dim wInsert As String
    Dim wChave, wOcorrencia As String
    '
    Dim aQrusSemUnidade() As String = {"begin try{0}" &
        "  begin tran{0}" &
        "    declare @PagamentoDe  date={1}{0}" &
        "            @PagamentoAte date={2}{0}" &
        "            @Status       varchar(max)=''{0}{0}" &
        "    select  's/matr'[erro], CrfPrefixoQru[pref qru], CrfNomeMotorista[motrista], CrfDeposito[rd], DptTpDepositante[tp dep], DptPrefixo[pref dep], MtrPrefixo[pref]," &
        "{0}            MtrMatricula[matr], MtrNome[nome], MtrAdmissao[admissão], CrfData[data QRU], CrfPrestador[prest], CrfTipoQru[tp QRU], CrfQru[qru] from TB_DBT{0}" &
        "            left  join TB_FTR on FtrFatura=DbtDocumento{0}" &
        "            inner join TB_CRF on CrfFatura=DbtDocumento{0}" &
        "            left  join TB_DPT on DptDeposito=CrfDeposito{0}" &
        "            left  join TB_MTR on MtrPrefixo=CrfPrefixo{0}" &
        "            where DbtSituacao=2 and DbtPagamento between @PagamentoDe and @PagamentoAte and CrfUnidade is null{0}" &
        "    commit  tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  select 'Não foi possível realizar a verificação'[status]{0}" &
        "end catch{0}",
        "---",
        "T|T|T|I|I|I|I|I|T|D|D|I|I|I"
        }
    '
    Dim aResumoFavorecido() As String = {"select *, convert(numeric(12,2), [vr.bruto]*0.20)[base INSS 20%], convert(numeric(12,2), [vr.bruto]*0.60)[base IRRF 60%] from{0}" &
        "       (select DptPrefixo[prefixo], isnull(MtrNome, CldNome)[depositante], MtrCpfCnpj[CPF], isnull(MtrInss,0)[NIT], sum(CrfVrCorrida)[vr.bruto] from TB_CRF{0}" &
        "       left join TB_DPT on DptDeposito=CrfDeposito{0}" &
        "       left join TB_MTR on DptTpDepositante=1 and MtrMatricula=DptMatricula{0}" &
        "       left join TB_CLD on DptTpDepositante=2 and CldContrato=DptMatricula{0}" &
        "       left join TB_FTR on FtrFatura=CrfFatura{0}" &
        "       where CrfSituacao=5 and FtrRepasse={1}{0}" &
        "       group by DptTpDepositante, DptMatricula, DptPrefixo, MtrNome, CldNome, MtrCpfCnpj, MtrINSS) as TMP{0}" &
        "       order by [prefixo]",
        "---",
        "I|T|TD|TD|V|V|V", "Nenhuma fatura encontrada", ""}
    ''' <summary>
    ''' Same totals as aResumoFavorecido, but the person is found through the ride's CrfUnidade and
    ''' grouped by CrfPrefixo rather than by the deposit's matrícula. Rows with NIT 0 sort first.
    ''' Element 2 holds one style code per output column (seven), element 4 is the print title, and
    ''' element 1 receives the formatted query.
    ''' </summary>
    Dim aResumoCooperado() As String = {"select *, convert(numeric(12,2), [vr.bruto]*0.20)[base INSS 20%], convert(numeric(12,2), [vr.bruto]*0.60)[base IRRF 60%] from{0}" &
        "       (select CrfPrefixo[prefixo], isnull(MtrNome, CldNome)[depositante], MtrCpfCnpj[CPF], isnull(MtrInss,0)[NIT], sum(CrfVrCorrida)[vr.bruto] from TB_CRF{0}" &
        "       left join TB_DPT on DptDeposito=CrfDeposito{0}" &
        "       left join TB_MTR on DptTpDepositante=1 and MtrMatricula=CrfUnidade{0}" &
        "       left join TB_CLD on DptTpDepositante=2 and CldContrato=DptMatricula{0}" &
        "       left join TB_FTR on FtrFatura=CrfFatura{0}" &
        "       where CrfSituacao=5 and FtrRepasse={1}{0}" & "       group by DptTpDepositante, CrfUnidade, CrfPrefixo, MtrNome, CldNome, MtrCpfCnpj, MtrINSS) as TMP{0}" &
        "       order by case when [NIT]=0 then 1 else 2 end, [prefixo]",
        "---",
        "I|T|TD|TD|V|V|V", "Nenhuma fatura encontrada", ""}
    ''' <summary>
    ''' Prepares the form and loads the most recent repasse so that the pickers open on it.
    ''' </summary>
    Private Sub FRMPGPI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            FDvwBotaoDireitoMouse({DvwRepasse, DvwFaturas, DvwResumo, DvwBoletos, DvwErros})
            '
            DvwErros.Location = DvwFaturas.Location
            DvwErros.Size = DvwFaturas.Size
            '
            BoletoPbx.SizeMode = PictureBoxSizeMode.Zoom
            BoletoPbx.Visible = False
            ' Repasse dates may be picked at most 90 days ahead of today.
            RepassePkr.MaxDate = Now.Date.AddDays(90)
            '
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            '
            FFrmLoadWLS(Me, True, True)
            '
            wPcTaxaAdm = Fdecimal(FOcrSelect("Repasse/% taxa adm")) / 100
            FTxtGotFocus(QtFaturasTxt, "Qt.faturas,I,1,99999")
            FTxtGotFocus(VrFaturasTxt, "Vr.faturas,N,9,2,,FALSE")
            '
            FUltimoRepasse()
            ' With no repasse yet (Date.MinValue) the pickers keep today.
            If uRepasse > Date.MinValue Then
                RepassePkr.Value = uRepasse
                RecebimentoDePkr.Value = wRecebimentoDeAnterior
                RecebimentoAtePkr.Value = wRecebimentoAteAnterior
            End If
            ' Receipt dates stay locked until NovoRepasseChk is checked; RepassePkr_ValueChanged
            ' derives them from the repasse date.
            RecebimentoDePkr.Enabled = False
            RecebimentoAtePkr.Enabled = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' u* fields describe the latest repasse of all, set by FUltimoRepasse; w*Anterior fields
    ''' describe whichever repasse DadosRepasse last read.
    ''' </summary>
    Dim uRepasse As Date
    Dim uRecebimentoAte As Date
    Dim uReciboDeAnterior, uReciboAteAnterior As Integer
    Dim wReciboDeAnterior, wReciboAteAnterior As Integer
    Dim wQtFaturas As Integer
    Dim wVrFaturas As Decimal
    ''' <summary>
    ''' Refreshes the repasse list, then reads the ocorrência with the highest key, which is the
    ''' latest repasse date.
    ''' </summary>
    Private Sub FUltimoRepasse()
        '
        RepassesRealizados()
        '
        'Verificar se já existe repasse
        wDadosRepasse = FTexto(FSqlExecuteScalar("select top 1 OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse %' order by OcrChave desc"), 0)
        ' With no record, uReciboAteAnterior starts at 1 and the date fields at Date.MinValue,
        ' which Load and NovoRepasseChk treat as "no previous repasse".
        If wDadosRepasse = "" Then 'Novo repasse
            'limpar os dados que caracterizem que o repasse já foi feito
            ReDim aDadosRepasse(-1)
            '
            uRepasse = Date.MinValue
            wRecebimentoDeAnterior = Date.MinValue
            wRecebimentoAteAnterior = Date.MinValue
            uRecebimentoAte = Date.MinValue
            uReciboAteAnterior = 1
            '
        Else
            ' Unlike DadosRepasse this split is not padded, so the stored text must carry at least
            ' five fields; fields 3 and 4 convert implicitly to Integer.
            aDadosRepasse = wDadosRepasse.Split("|")
            uRepasse = FData(aDadosRepasse(0), False)
            wRecebimentoDeAnterior = FData(aDadosRepasse(1), False)
            wRecebimentoAteAnterior = FData(aDadosRepasse(2), False)
            uRecebimentoAte = wRecebimentoAteAnterior
            uReciboDeAnterior = aDadosRepasse(3)
            uReciboAteAnterior = aDadosRepasse(4)
            '
            'Já foi gerado repasse
        End If
    End Sub
    Private Sub RepassesRealizados()
        ' The first ten characters of an ocorrência are its dd/MM/yyyy repasse date, which
        ' ExibirRepasse converts back into a key.
        wSelect = "select substring(OcrOcorrencia,1,10)[dt.repasse] from TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse %' order by OcrChave desc"
        FDvwFill(Me, DvwRepasse, {"", wSelect, "D"})
    End Sub
    Private Sub DvwRepasse_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwRepasse.CellClick
        ExibirRepasse(e.RowIndex)
    End Sub
    Private Sub DvwRepasse_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwRepasse.CurrentCellChanged
        Dim oCurrentCell As DataGridViewCell = DvwRepasse.CurrentCell
        If oCurrentCell IsNot Nothing Then ExibirRepasse(oCurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Loads the repasse of the clicked row into the pickers and text boxes and hides the result
    ''' grids from the last search.
    ''' </summary>
    Private Sub ExibirRepasse(wRowIndex As Integer)
        Dim wRepasseDe As Date
        '
        DvwFaturas.Visible = False
        DvwResumo.Visible = False
        DvwBoletos.Visible = False
        FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
        If wRowIndex >= 0 And Not NovoRepasse Then
            NovoRepasseChk.Checked = False
            ' The dd/MM/yyyy cell text converts to a Date, which is then reformatted as yyyy-MM-dd
            ' to rebuild the exact TB_OCR key.
            wRepasseDe = DvwRepasse.Item(0, wRowIndex).Value.ToString
            wDadosRepasse = FTexto(FOcrSelect($"FRMPGPI1-repasse {Format(wRepasseDe, "yyyy-MM-dd")}"), 0)
            If wDadosRepasse <> "" Then DadosRepasse()
            If wDadosRepasse <> "" Then ExibirDadosRepasse()
        End If
    End Sub
    ''' <summary>
    ''' Shows the quantity and value inputs only in new-repasse mode and suggests dates that follow
    ''' the last repasse.
    ''' </summary>
    Private Sub NovoRepasseChk_CheckedChanged(sender As Object, e As EventArgs) Handles NovoRepasseChk.CheckedChanged
        QtFaturasLbl.Visible = NovoRepasseChk.Checked
        QtFaturasTxt.Visible = NovoRepasseChk.Checked
        VrFaturasLbl.Visible = NovoRepasseChk.Checked
        VrFaturasTxt.Visible = NovoRepasseChk.Checked
        If NovoRepasseChk.Checked Then
            DvwFaturas.Visible = False
            DvwResumo.Visible = False
            DvwBoletos.Visible = False
            FTxtReadOnly({QtFaturasTxt, VrFaturasTxt}, Not NovoRepasseChk.Checked, True, True, True, True)
            ' Moves to the same day number of the next month: a repasse on day 10 goes to the
            ' month's last day minus 10 days plus one month, then forward 10 days, giving day 10
            ' of the next month. Setting the value runs RepassePkr_ValueChanged, and the next two
            ' lines then overwrite the receipt dates.
            If uRepasse > Date.MinValue Then RepassePkr.Value = uRepasse.AddMonths(1).AddDays(-uRepasse.Day).AddDays(10)
            RepassePkr.Enabled = True
            ' The new receipt period starts the day after the previous one ended.
            If uRepasse > Date.MinValue Then RecebimentoDePkr.Value = uRecebimentoAte.AddDays(1)
            RecebimentoDePkr.Enabled = True
            ' Ends the period on the last day of the month of the start date: going back to day 1,
            ' forward one month and back one day.
            RecebimentoAtePkr.Value = RecebimentoDePkr.Value.Date.AddDays(-RecebimentoDePkr.Value.Date.Day + 1).AddMonths(1).AddDays(-1)
            RecebimentoAtePkr.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Derives the receipt period as the whole month before the repasse: day 10 of a month gives
    ''' the last day of the previous month, then day 1 of that same month.
    ''' </summary>
    Private Sub RepassePkr_ValueChanged(sender As Object, e As EventArgs) Handles RepassePkr.ValueChanged
        RecebimentoAtePkr.Value = RepassePkr.Value.AddDays(-RepassePkr.Value.Day)
        RecebimentoDePkr.Value = RecebimentoAtePkr.Value.AddDays(-RecebimentoAtePkr.Value.Day + 1)
    End Sub
    Private Sub RecebimentoDeLbl_Click(sender As Object, e As EventArgs) Handles RecebimentoDeLbl.Click
        RecebimentoDePkr.Visible = Not RecebimentoDePkr.Visible
    End Sub
    Private Sub RecebimentoAteLbl_Click(sender As Object, e As EventArgs) Handles RecebimentoAteLbl.Click
        RecebimentoAtePkr.Visible = Not RecebimentoAtePkr.Visible
    End Sub
    Private Sub DadosRepasse()
        ' The six extra separators guarantee indexes 0 to 6 exist even when wDadosRepasse is empty
        ' or short.
        aDadosRepasse = (wDadosRepasse & "||||||").Split("|")
        wRepasse = FData(aDadosRepasse(0), True)
        wRecebimentoDeAnterior = FData(aDadosRepasse(1), True)
        wRecebimentoAteAnterior = FData(aDadosRepasse(2), True)
        wReciboDeAnterior = FInteiro(aDadosRepasse(3))
        wReciboAteAnterior = FInteiro(aDadosRepasse(4))
        wQtFaturas = FInteiro(aDadosRepasse(5))
        wVrFaturas = Fdecimal(aDadosRepasse(6))
    End Sub
    ''' <summary>
    ''' Shows a stored repasse read-only and seeds wReciboDe and wReciboAte so that reprinting
    ''' reuses its receipt numbers.
    ''' </summary>
    Private Sub ExibirDadosRepasse()
        RepassePkr.Value = wRepasse
        RepassePkr.Enabled = False
        RecebimentoDePkr.Value = wRecebimentoDeAnterior
        RecebimentoDePkr.Enabled = False
        RecebimentoAtePkr.Value = wRecebimentoAteAnterior
        RecebimentoAtePkr.Enabled = False
        wReciboDe = wReciboDeAnterior
        wReciboAte = wReciboAteAnterior
        QtFaturasLbl.Visible = True
        QtFaturasTxt.Text = FInteiroMask(wQtFaturas, 0, False)
        VrFaturasLbl.Visible = True
        VrFaturasTxt.Text = FdecimalMask(wVrFaturas, True, False, 0)
        FTxtReadOnly({QtFaturasTxt, VrFaturasTxt}, True, False, True, True, True)
    End Sub
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub
    Private Sub Pesquisar()
        Try
            ' Searching needs the quantity and value boxes visible, which happens only after
            ' new-repasse mode is chosen or a repasse is loaded.
            If Not QtFaturasTxt.Visible Or Not VrFaturasTxt.Visible Then
                FMsg("Clique numa das datas de repasse à esquerda antes de realizar a pesquisa", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Captured once here, so later checkbox events during the search do not change the
            ' branch taken below.
            NovoRepasse = NovoRepasseChk.Checked
            'Definir parâmetros da busca
            If NovoRepasse Then
                If Not Integer.TryParse(QtFaturasTxt.Text, nQtFaturas) Then
                    Exit Sub
                End If
                If Not Decimal.TryParse(VrFaturasTxt.Text, nVrFaturas) Then
                    Exit Sub
                End If
                nRepasse = RepassePkr.Value
                nRecebimentoDe = RecebimentoDePkr.Value
                nRecebimentoAte = RecebimentoAtePkr.Value

                'obter dados do último repasse
                FUltimoRepasse()

            End If
            '
            'Verificar se já existe repasse
            wSelect = $"select top 1 OcrOcorrencia from TB_OCR{L}" &
                $"       where OcrTabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse {Format(RepassePkr.Value.Date, "yyyy-MM")}%' and " &
                $"             OcrChave>='FRMPGPI1-repasse {Format(RepassePkr.Value.Date, "yyyy-MM-dd")}'"
            ' First looks for a repasse in the picker's month on or after the picked day; if none
            ' exists, the next query takes the latest one on or before that day within the same
            ' month.
            wDadosRepasse = FTexto(FSqlExecuteScalar(wSelect), 0)

            If wDadosRepasse = "" Then
                wSelect = $"select top 1 OcrOcorrencia from TB_OCR{L}" &
                    $" where OcrTabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse {Format(RepassePkr.Value.Date, "yyyy-MM")}%' and " &
                    $"OcrChave<='FRMPGPI1-repasse {Format(RepassePkr.Value.Date, "yyyy-MM-dd")}' order by OcrChave desc"
                wDadosRepasse = FTexto(FSqlExecuteScalar(wSelect), 0)
            End If

            ' Fills the w* fields from whatever was found, or with empty values when nothing was
            ' found.
            DadosRepasse()

            'Verificar condições de realizar repasse
            If NovoRepasse Then
                'verificar se já ocorreu repasse com data maior ou igual
                If nRepasse <= uRepasse Then
                    ' A new repasse must fall after the latest existing one; an equal or earlier
                    ' date is refused.
                    FMsg($"Foi gerado repasse em {Format(uRepasse, "dd/MM/yyyy")}", MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf nRepasse > uRepasse And nRepasse.Month = uRepasse.Month And nRepasse.Year = uRepasse.Year Then
                    ' A later date within the same month is allowed only after the user confirms
                    ' it.
                    FMsg($"Já foi realizado um repasse neste mês", MessageBoxIcon.Exclamation)
                    If FYesNo("Quer realmente gerar mais um?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
                End If

                'Data de recebimento inicial não pode ser maior que a final
                If nRecebimentoAte < nRecebimentoDe Then
                    FMsg($"Período de recebimento incorreto{vbCrLf}" &
                        $"A data final não pode ser anterior à data inicial",
                        MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                'Verificar se foram informadas quantidade e valor de faturas
                If Not FTxtCorretos({QtFaturasTxt, VrFaturasTxt}, True) Then Exit Sub
                ' The typed figures become the expected totals that the invoice grid must match.
                wQtFaturas = nQtFaturas
                wVrFaturas = nVrFaturas

                ' Invoices paid between the two receipt dates. The comma passed with the first
                ' date and the empty text with the second fit the declare list, whose second
                ' variable ends it.
                wSelect = String.Format(wSelectFaturas, vbCrLf, FSqlData(nRecebimentoDe, ","), FSqlData(nRecebimentoAte, ""))
            Else
                If wDadosRepasse = "" Then
                    FMsg($"Não houve repasse em {Format(RepassePkr.Value.Date, "MM/yyyy")}", MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf wRepasse <> RepassePkr.Value.Date Then
                    ' The month has a repasse but on another day; the picker jumps to that day and
                    ' the user must search again.
                    FMsg($"Não houve repasse em {Format(RepassePkr.Value.Date, "dd/MM/yyyy")} (houve em {Format(wRepasse, "dd/MM/yyyy")})", MessageBoxIcon.Exclamation)
                    RepassePkr.Value = wRepasse
                    Exit Sub
                Else
                    ExibirDadosRepasse()
                    ' The masked text written by ExibirDadosRepasse converts back implicitly to
                    ' the expected totals.
                    wQtFaturas = QtFaturasTxt.Text
                    wVrFaturas = VrFaturasTxt.Text
                End If

                wSelect = String.Format(wSelectFaturas, vbCrLf, FSqlData(RecebimentoDePkr.Value.Date, ","), FSqlData(RecebimentoAtePkr.Value.Date, ""))
            End If
            '
            DvwResumo.Visible = False
            DvwBoletos.Visible = False
            BoletoPbx.Visible = False
            ' Forces the first row of the refilled ride grid to load its image.
            RowIndexBoletoAtual = -1
            wFaturas = ""
            If FDvwFill(DvwFaturas, wSelect, "", "", "", True) Then
                FDvwStyle(DvwFaturas, "I|D|V|I|V|I|T")
                ' Totals for the invoice grid, compared next with what was typed or stored.
                aTotais = FDvwSoma(DvwFaturas, {"#", "vr.fatura", "qt.corridas", "vr.corridas"}, "", "")
                '
                'Verificar se quantidade e valor batem com o que foi informado
                wErros = ($"{If(aTotais(0) = wQtFaturas, "", "Quantidade de faturas incorreta/")}" &
                    $"{If(aTotais(1) = wVrFaturas, "", $"/Valor das faturas incorreto")}").Replace("//", vbCrLf).Replace("/", "")
                ' The message text gets a trailing or leading slash. If only one test fails, the
                ' lone slash is removed; if both fail, "//" becomes a line break between the two
                ' messages.
                If Not FSemErrosAlertas(wErros, "") Then Exit Sub

                FTxtTextoCor(StatusTxt, $"Qt.faturas: {FInteiroMask(aTotais(0), 0, False)} / vr.faturas: {FdecimalMask(aTotais(1), True, False, 0)} / qt.vouchers: {FInteiroMask(aTotais(2), 0, False)} / vr.vouchers: {FdecimalMask(aTotais(3), True, False, 0)}", Color.LightGreen, True)
                '
                wFaturas = FDvwListaDeInteiros(DvwFaturas, "fatura", False, "", "")
                wSelect = String.Format(wSelectResumo, vbCrLf, wFaturas)
                If FDvwFill(DvwResumo, wSelect, "", "", "", True) Then
                    For c As Integer = 0 To DvwResumo.RowCount - 1
                        ' A depositor of type 1 with prefixo 1 pays no rate; any other depositor
                        ' pays vr.bruto times the rate, rounded to cents. At 10% a bruto of 200.00
                        ' gives a taxa of 20.00 and a líquido of 180.00.
                        wTpDepositante = FInteiro(DvwResumo.Item("tp.dep", c).Value)
                        wPrefixo = FInteiro(DvwResumo.Item("prefixo", c).Value)
                        DvwResumo.Item("vr.taxa", c).Value = If(wTpDepositante = 1 And wPrefixo = 1, 0, Math.Round(Fdecimal(DvwResumo.Item("vr.bruto", c).Value) * wPcTaxaAdm, 2))
                        DvwResumo.Item("vr.líquido", c).Value = Fdecimal(DvwResumo.Item("vr.bruto", c).Value) - Fdecimal(DvwResumo.Item("vr.taxa", c).Value)
                    Next
                    FDvwStyle(DvwResumo, "I|I║###000|I|T|I|V|V|V")
                    DvwResumo.CurrentCell = DvwResumo.Item(0, 0)
                    ExibirBoletos(0, 0)
                    DvwResumo.Focus()
                End If
                ' New receipts continue after the last number of the previous repasse; Imprimir
                ' steps back one before numbering.
                If NovoRepasse Then wReciboDe = uReciboAteAnterior + 1
                ' Receipts are generated here, before the record is saved, so the HTML exists even
                ' when a check below stops the repasse.
                Imprimir()
                '
                'Atualizar repasse
                If NovoRepasse Then
                    'Verificar se já ocorreu na data informada
                    wChave = $"FRMPGPI1-repasse {Format(nRepasse, "yyyy-MM-dd")}"
                    ' Refuses a second repasse with the same date before trying the insert, which
                    ' repeats this test in its transaction.
                    wSelect = $"select count(1) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave={FSqlStr(wChave, True, "")}"
                    wQtRepasse = FInteiro(FSqlExecuteScalar(wSelect))
                    If wQtRepasse > 0 Then
                        FMsg("Já foi gerado repasse nesta data", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If


                    wSelect = $"select count(1) from TB_OCR where Ocrtabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse {Format(nRepasse, "yyyy-MM")}%'"
                    ' The count of repasses already in the month, plus one, becomes this repasse's
                    ' sequence within the month.
                    wQtRepasse = FInteiro(FSqlExecuteScalar(wSelect)) + 1

                    'Número do repasse
                    wNrRepasse = nRepasse.Year * 1000 + nRepasse.Month * 10 + wQtRepasse
                    'Atualizar os dados do repasse
                    wOcorrencia = $"{Format(nRepasse, "dd/MM/yyyy")}|" &
                        $"{Format(nRecebimentoDe, "dd/MM/yyyy")}|" &
                        $"{Format(nRecebimentoAte, "dd/MM/yyyy")}|" &
                        $"{wReciboDe + 1}|{wReciboAte}|{nQtFaturas.ToString}|{FdecimalMask(nVrFaturas, True, False, 0)}"
                    ' The ocorrência stores the printed range wReciboDe+1 to wReciboAte, matching
                    ' the file name built in Imprimir.
                    wInsert = String.Format(wInsertOcr, vbCrLf, FSqlStr(wChave, True, ","), FSqlStr(wpLogin, True, ","), FSqlStr(wOcorrencia, True, ","))
                    wStatus = FTexto(FSqlExecuteScalar(wInsert), 0)
                    If Not FSemErrosAlertas(wStatus, "") Then Exit Sub

                    'Verficar erros
                    '1 - Existem corridas com prefixos inexistentes
                    aQrusSemUnidade(1) = String.Format(aQrusSemUnidade(0), vbCrLf, FSqlData(nRecebimentoDe, ","), FSqlData(nRecebimentoAte, ","))
                    ' If rows come back, no invoice has been stamped yet, so the TB_OCR record
                    ' inserted above is deleted again and the repasse can be made once they are mended.
                    If FDvwFill(Me, DvwErros, aQrusSemUnidade) Then
                        Using wCmd As New SqlCommand("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@Chave", JalviRenSql.Connection) : wCmd.Parameters.AddWithValue("@Chave", wChave) : wCmd.ExecuteNonQuery() : End Using
                        FMsg("Existem corridas com prefixos inexistentes", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    ' Stamps the repasse number only on invoices paid in the period that carry no
                    ' number yet, so invoices stamped by an earlier repasse keep theirs.
                    wUpdate = $"declare @PagamentoDe  date={FSqlData(nRecebimentoDe, ",")}{L}" &
                        $"        @PagamentoAte Date={FSqlData(nRecebimentoAte, ",")}{L}" &
                        $"        @Status       varchar(max)=''{L}{L}" &
                        $"update  TB_FTR set FtrRepasse={wNrRepasse} from TB_FTR{L}" &
                        $"        left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{L}" &
                        $"        where DbtSituacao=2 and DbtPagamento between @PagamentoDe and @PagamentoAte and FtrRepasse is null"
                    FSqlExecuteScalar(wUpdate)
                    '
                    'Alterar o cabeçalho do resumo
                    aResumoFavorecido(4) = $"Resumo por FAVORECIDO do repasse realizado em {nRepasse.ToShortDateString}"
                    aResumoCooperado(4) = $"Resumo por COOPERADO do repasse realizado em {nRepasse.ToShortDateString}"
                Else
                    ' Consulting assumes the month's first sequence number, so a month with
                    ' several repasses is refused here.
                    wSelect = $"select count(1) from TB_OCR where Ocrtabela='DIVERSOS' and OcrChave like 'FRMPGPI1-repasse {Format(RepassePkr.Value.Date, "yyyy-MM")}%'"
                    wQtRepasse = FInteiro(FSqlExecuteScalar(wSelect))
                    If wQtRepasse > 1 Then
                        FMsg($"Houve mais de um repasse em {RepassePkr.Value.Month}/{RepassePkr.Value.Year}{L} É necessário calcular o número específico do repasse consultado", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    ' For example, month 3 of year Y gives Y*1000 + 30 + 1.
                    wNrRepasse = RepassePkr.Value.Date.Year * 1000 + RepassePkr.Value.Date.Month * 10 + 1
                    aResumoFavorecido(4) = $"Resumo por FAVORECIDO do repasse realizado em {RepassePkr.Value.Date.ToShortDateString}"
                    aResumoCooperado(4) = $"Resumo por COOPERADO do repasse realizado em {RepassePkr.Value.Date.ToShortDateString}"
                End If
                '
                aResumoFavorecido(1) = String.Format(aResumoFavorecido(0), vbCrLf, wNrRepasse)
                ' Both summaries select invoices by FtrRepasse, so only invoices stamped with
                ' wNrRepasse appear; DvwResumo and DvwBoletos are reused to hold them for
                ' printing.
                If FDvwFill(Me, DvwResumo, aResumoFavorecido) Then
                    FDvwImpressao(Me, DvwResumo, aResumoFavorecido, {"depositante|TOTAL POR FAVORECIDO", "vr.bruto", "base INSS 20%", "base IRRF 60%"}, 1024, 0, "R", False)
                End If
                aResumoCooperado(1) = String.Format(aResumoCooperado(0), vbCrLf, wNrRepasse)
                If FDvwFill(Me, DvwBoletos, aResumoCooperado) Then
                    FDvwImpressao(Me, DvwBoletos, aResumoCooperado, {"depositante|TOTAL POR COOPERADO", "vr.bruto", "base INSS 20%", "base IRRF 60%"}, 1024, 0, "R", False)
                End If
            Else
                FTxtTextoCor(StatusTxt, "Nenhuma fatura encontrada", Color.Yellow, True)
            End If
            ' Reloads the repasse list so the new date appears; NovoRepasse is cleared last so
            ' that the grid events this raises cannot load a repasse over the new one.
            If NovoRepasse Then RepassesRealizados()
            NovoRepasseChk.Checked = False
            NovoRepasse = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub DvwResumo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellClick
        ExibirBoletos(e.ColumnIndex, e.RowIndex)
    End Sub
    ''' <summary>
    ''' Acts only for a negative column index, that is a click on the row header or the call from
    ''' FMontarRecibo; the matrícula of the summary row selects that depositor's rides.
    ''' </summary>
    Private Sub ExibirBoletos(iColumnIndex As Integer, iRowIndex As Integer)
        Try
            If iColumnIndex < 0 And iRowIndex >= 0 Then
                FOcultarBoleto()
                RowIndexBoletoAtual = -1
                wTpDepositante = FInteiro(DvwResumo.Item("tp.dep", iRowIndex).Value)
                wMatricula = FInteiro(DvwResumo.Item("matrícula", iRowIndex).Value)
                wSelect = String.Format(wSelectBoletos, vbCrLf, FSqlNumeric(wTpDepositante, ",", True), FSqlNumeric(wMatricula, "", True),
                                        FSqlStr(lEmpresaDados(1).ImgSrc, True, ""), wFaturas)
                ' After a refill, DvwBoletos_CurrentCellChanged loads the image of the new current
                ' row.
                If FDvwFill(DvwBoletos, JalviRenSql.Connection, wSelect, "", True, False, True, "") Then
                    FDvwStyle(DvwBoletos, "T|I|D|H|I|I|V|I|T")
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the ride image only when the current row changes, so moving between cells of the same
    ''' row does not reload it.
    ''' </summary>
    Private Sub DvwBoletos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwBoletos.CurrentCellChanged
        Try
            If DvwBoletos.CurrentCell IsNot Nothing Then
                If DvwBoletos.CurrentCell.RowIndex <> RowIndexBoletoAtual Then
                    RowIndexBoletoAtual = DvwBoletos.CurrentCell.RowIndex
                    BoletoPbx.Image = Nothing
                    BoletoPbx.Visible = True
                    Dim wUrl = FTexto(DvwBoletos.Item("url", DvwBoletos.CurrentCell.RowIndex).Value, 0)
                    '
                    If wUrl <> "" Then BoletoPbx.Load(wUrl)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BoletoPbx_Click(sender As Object, e As EventArgs) Handles BoletoPbx.Click
        FOcultarBoleto()
    End Sub
    ''' <summary>
    ''' Shows DvwFaturas again only when it has rows.
    ''' </summary>
    Private Sub FOcultarBoleto()
        BoletoPbx.Visible = False
        DvwFaturas.Visible = (DvwFaturas.RowCount > 0)
    End Sub
    ''' <summary>
    ''' Prints one receipt per selected summary row, or per row when nothing is selected, into one
    ''' HTML file, and numbers the receipts consecutively.
    ''' </summary>
    Private Sub Imprimir()
        Dim wFavorecido, wArquivoHtml As String
        Try
            BoletoPbx.Visible = False
            If DvwResumo.SelectedRows.Count = 0 Then FDvwSelectAll(DvwResumo)
            '
            RecibosHtml = New StringBuilder
            PrimeiroRecibo = True
            wBoletosPorPagina = 60 'Qt.Max.Boletos por página
            '
            FDvwListaDeInteiros(DvwResumo, "#", lRowIndexResumo, True)
            '
            '
            'Gerar resumo de cada um
            wReciboDe -= 1
            ' wReciboAte starts one below the first number, and each FMontarRecibo call raises it
            ' by one.
            wReciboAte = wReciboDe
            For r As Integer = 0 To lRowIndexResumo.Count - 1
                ' A failed receipt stops the print without writing the file.
                If Not FMontarRecibo(lRowIndexResumo(r)) Then Exit Sub
            Next
            RecibosHtml.Append(FimDoHtml)
            'Gerar arquivo
            wFavorecido = $"Repasse {Format(RepassePkr.Value.Date, "yyyy.MM.dd")} baixas de {Format(RecebimentoDePkr.Value.Date, "dd.MM.yyyy")} " &
                $"a {Format(RecebimentoAtePkr.Value.Date, "dd.MM.yyyy")} - " &
                $"recibos {wReciboDe + 1} a {wReciboAte} - {FInteiroMask(aTotais(0), 0, False)} R$ {FdecimalMask(aTotais(1), True, False, 0)}"
            ' The file name carries the repasse date, the period, the receipt range and the
            ' invoice totals; the same text replaces [Title] in the head.
            wArquivoHtml = $"{wpPastaDocumentos}\{wFavorecido}.html"
            FExibirHtml(wArquivoHtml, RecibosHtml.ToString.Replace("[Title]", wFavorecido))
            ' Clears the selection only when every row was printed, so that a partial selection
            ' stays visible.
            If lRowIndexResumo.Count = DvwResumo.RowCount Then DvwResumo.ClearSelection()
            DvwBoletos.Visible = False
            BoletoPbx.Visible = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Appends one receipt, for summary row iRowIndexResumo, to RecibosHtml and consumes the next
    ''' receipt number. It returns False after reporting any error.
    ''' </summary>
    Private Function FMontarRecibo(iRowIndexResumo As Integer) As Boolean
        Dim wBoletos As Integer = 1
        Try
            HeadHtml = ("<!DOCTYPE html>[CrLf]" &
                "<html lang='pt-BR'>[CrLf]" &
                "  <head>[CrLf]" &
                "    <meta charset='utf-8' />[CrLf]" &
                "    <title>[Title]</title>[CrLf]" &
                "    <style>[CrLf]" &
                "        @charset 'UTF-8';[CrLf]" &
                "        @page         {margin: 1cm;}[CrLf]" &
                "        .FF           {page-break-before:always}[CrLf]" &
                "        table         {border: 0px solid black;font-size: 9pt; font-family: Calibri;}[CrLf]" &
                "        tr:hover      {background-color:#ccffff}[CrLf]" &
                "        th            {border: 1px solid black;font-size: 9pt; font-family: Calibri; padding: 2px;}[CrLf]" &
                "        th.E          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: left;   padding: 0px 0px 0px 3px;}[CrLf]" &
                "        th.C          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: center; padding: none;}[CrLf]" &
                "        th.D          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: right;  padding: 0px 3px 0px 0px;}[CrLf]" &
                "        td            {border: 1px solid black; font-size: 10pt; font-family: Calibri; padding: 2px;}[CrLf]" &
                "        td.E          {text-align: left;   border: none;}[CrLf]" &
                "        td.C          {text-align: center; border: none;}[CrLf]" &
                "        td.D          {text-align: right;  border: none;}[CrLf]" &
                "        td.t120       {width:120px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]" &
                "        td.t180       {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]" &
                "        td.h100       {width:100px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "        td.h150       {width:150px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "        td.h180       {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "        td.h210       {width:210px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "        td.h240       {width:240px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "        td.h270       {width:270px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                "    </style>[CrLf]" &
                "  </head>[CrLf]" &
                "  <body>[CrLf]").Replace("[CrLf]", vbCrLf)
            ' The page header is repeated at the top of every printed page of a receipt; its
            ' placeholders are filled once per receipt in wCabPaginaHtml.
            CabPaginaHtml = ("    <table style='border: none; border-collapse: collapse; width: 1024px;'>[CrLf]" &
                        "      <tr><td class='E' style='border: none; padding: 0px; margin: 0px;'>[CrLf]" &
                        "              <img style='width: 200px; margin: 0px; padding: 0px;'  src='[UrlLogo]' /></td>[CrLf]" &
                        "          <td style='border: none; margin: 0px; padding: 0px;'><b>Cooperativa Exemplo de Transporte - 00.000.000/0001-00</b><br />[CrLf]" &
                        "              Contatos: PABX: (11)0000-0000 / WhatsApp: (11)90000-0000<br />[CrLf]" &
                        "              Avenida Exemplo, 100 - Centro - Cidade Exemplo - UF - CEP 00000-000<br />[CrLf]" &
                        "              <a href='http://www.cooperativa.example'>www.cooperativa.example</a></td>[CrLf]" &
                        "          <td style='border: none; margin: 0px; padding: 0px; width: 300px;'>[CrLf]" &
                        "            <table style='border-collapse: collapse; width: 100%;'>[CrLf]" &
                        "              <tr><td class='t120'>Recibo:</td><td class='t180'>[Recibo]</td></tr>[CrLf]" &
                        "              <tr><td class='t120'>Data:</td><td class='t180'>[RepassadoEm]</td></tr>[CrLf]" &
                        "              <tr><td class='t120'>Total a pagar:</td><td class='t180'>[VrLiquido]</td></tr>[CrLf]" &
                        "            </table></td></tr>[CrLf]" &
                        "    </table><br />[CrLf]" &
                        "    <table style='border: 1px; solid; width: 1024px; margin: 0px; padding: 0px;'>[CrLf]" &
                        "      <tr><td colspan='2' style='border-bottom: none; text-align: center; background-color: #e0e0e0;'>[CrLf]" &
                        "              <b>Demonstrativo de Repasse</b></td></tr>[CrLf]" &
                        "      <tr><td style='width: 60px; border-right: none; text-align: right;'>[CrLf]" &
                        "              Favorecido:</td>[CrLf]" &
                        "          <td style='border-left: none; padding-left: 5px; font-size: 15px;'>[CrLf]" &
                        "              <b>[Favorecido]</b></td></tr>[CrLf]" &
                        "    </table><br />[CrLf]").Replace("[CrLf]", vbCrLf).Replace("[UrlLogo]", lEmpresaDados(1).UrlLogo)
            Dim CabecalhoHtml As String = ("    <table style='border: none; border-collapse: collapse; width: 1024px;'>[CrLf]" &
                        "      <tr><th class='E'>Empresa</th><th class='D'>Fatura</th><th class='C'>Data</th><th class='C'>Hora</th><th class='D'>Voucher</th><th class='D'>QRU</th><th class='D'>Valor</th></tr>[CrLf]").Replace("[CrLf]", vbCrLf)
            ' One ride row; each [..] placeholder is replaced with a formatted grid value.
            Dim BoletoHtml As String = "      <tr><td class='h150'>[Cliente]</td><td class='D'>[Fatura]</td><td class='C'>[Data]</td><td class='C'>[Hora]</td><td class='D'>[Voucher]</td><td class='D'>[QRU]</td><td class='D'>[Valor]</td></tr>[CrLf]".Replace("[CrLf]", vbCrLf)
            Dim TotalCorridasHtml As String = ("      <tr><td colspan='7' style='border:none; text-align: right;'>[CrLf]" &
                        "          <b>Bruto: [VrBruto] - Taxa adm: [VrTaxa] = Líquido: [VrLiquido]</b></td></tr>[CrLf]").Replace("[CrLf]", vbCrLf)
            '
            If PrimeiroRecibo Then
                PrimeiroRecibo = False
                RecibosHtml.Append(HeadHtml)
            End If
            '
            Dim wVrBruto As Decimal = Fdecimal(DvwResumo.Item("vr.bruto", iRowIndexResumo).Value)
            ' The amounts come from DvwResumo, where Pesquisar set taxa and líquido, so the
            ' receipt repeats the summary figures.
            Dim wVrTaxa As Decimal = Fdecimal(DvwResumo.Item("vr.taxa", iRowIndexResumo).Value)
            Dim wVrLiquido As Decimal = Fdecimal(DvwResumo.Item("vr.líquido", iRowIndexResumo).Value)
            '
            Dim wPrefixo As Integer = FInteiro(DvwResumo.Item("prefixo", iRowIndexResumo).Value)
            Dim wNome As String = FTexto(DvwResumo.Item("depositante", iRowIndexResumo).Value, 0)
            '
            'Carregar Boletos
            ExibirBoletos(-1, iRowIndexResumo)
            ' Holds the voucher number; 0 prints as a non-breaking space.
            Dim wFatura As Long
            'Montar corridas
            Dim wBoletosNaPagina As Integer = 0
                wReciboAte += 1
                ' One receipt number is used per depositor, whatever the number of pages, and
                ' [Favorecido] shows the prefixo padded to three digits followed by the name.
                wCabPaginaHtml = CabPaginaHtml.Replace("[Recibo]", Format(wReciboAte, "###,000")).Replace("[RepassadoEm]", RepassePkr.Value.Date.ToShortDateString).Replace("[VrLiquido]", FdecimalMask(wVrLiquido, True, False, 0)).Replace("[Favorecido]", Format(wPrefixo, "#000") & " " & wNome).Replace("[CrLf", vbCrLf)

                wReciboHtml = ""
                For b As Integer = 0 To DvwBoletos.RowCount - 1
                    ' A new page starts once the counter exceeds wBoletosPorPagina; the page is
                    ' closed with a break and the counter reset, so the header is written again.
                    If wBoletosNaPagina > wBoletosPorPagina Then
                        wReciboHtml += FimDePagina
                        wBoletosNaPagina = 0
                    End If
                    If wBoletosNaPagina = 0 Then
                        wReciboHtml += wCabPaginaHtml & CabecalhoHtml
                    End If
                    wBoletosNaPagina += 1
                    '
                    wFatura = FInteiro(DvwBoletos.Item("voucher", b).Value)
                    Dim wQru As String = Format(FInteiro(DvwBoletos.Item("qru", b).Value), "###,###,000")
                    Dim wUrl As String = FTexto(DvwBoletos.Item("url", b).Value, 0)
                    ' Rides with an image get their QRU as a link that opens in a new tab.
                    wQru = If(wUrl = "", wQru, $"<a href='{wUrl}' target='_blank'>{wQru}</a>")
                    ' Date and time keep only day/month and hour:minute, since the receipt header
                    ' already shows the repasse date.
                    wReciboHtml += BoletoHtml.Replace("[Cliente]", FTexto(DvwBoletos.Item("empresa", b).Value, 0)).
                        Replace("[Fatura]", Format(FInteiro(DvwBoletos.Item("fatura", b).Value), "###,000")).
                        Replace("[Data]", Format(CDate(FData(DvwBoletos.Item("data", b).Value, False)), "dd/MM")).
                        Replace("[Hora]", Format(CDate(FHora(DvwBoletos.Item("hora", b).Value, True, False)), "HH:mm")).
                        Replace("[Voucher]", If(wFatura = 0, "&nbsp;", Format(wFatura, "###,###,000"))).
                        Replace("[QRU]", wQru).
                        Replace("[Valor]", Format(Fdecimal(DvwBoletos.Item("vr.corrida", b).Value), "###,##0.00"))
                Next
                '
                wReciboHtml += TotalCorridasHtml.Replace("[VrBruto]", FdecimalMask(wVrBruto, True, True, 0)).
                        Replace("[VrTaxa]", FdecimalMask(wVrTaxa, False, True, 0)).
                        Replace("[VrLiquido]", FdecimalMask(wVrLiquido, True, True, 0)) & FimDePagina
                '
                RecibosHtml.Append(wReciboHtml)
            Return True
        Catch ex As Exception
            FMontarRecibo = False
            FErro(ex, Me, "")
            Return False
        End Try
    End Function

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Try
            Me.Close()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pairs with the FFrmLoadWLS call made when the form loads.
    ''' </summary>
    Private Sub FRMPGPI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

End Class
