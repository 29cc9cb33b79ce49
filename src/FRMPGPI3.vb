''' <summary>
''' Builds the monthly payroll of one company's self-employed drivers from their rides, computes
''' each driver's withholdings in SQL, and lets the user export fixed-width files and post IRRF
''' settlement entries. Choosing a company locks the selector and loads two TB_OCR values: the
''' company's export code and the last ID folha sent to accounting. A search then fills the repasse,
''' ride and unbilled-ride grids for the picked month, and enables export and recording according to
''' permissions and stored counters. Each query array holds its SQL template at index 0, the
''' formatted SQL at index 1, the empty-result message at 3 and the report title at 4. The arrays
''' and the many w-prefixed fields are state shared between handlers, so a search must run before
''' exporting or recording reads wDataAte, wRepassesTxt, wAnoMes or the launch counters.
''' </summary>
Public Class FRMPGPI3
    Private aRepasse() As String = {"declare @Empresa          int={1}{0}" &
                                    "        @DataDe           date={2}{0}" &
                                    "        @DataAte          date={3}{0}" &
                                    "        @DataRepasse      date={4}{0}" &
                                    "        @SomenteAtivos    char(1)={5}{0}" &
                                    "        @PcFundoDeReserva numeric(6,4)=0.0000,{0}" &
                                    "        @PcBaseInss       numeric(6,4)=0.0000,{0}" &
                                    "        @PcInssPf         numeric(6,4)=0.0000,{0}" &
                                    "        @PcInssPj         numeric(6,4)=0.0000,{0}" &
                                    "        @PcInssTerceiros  numeric(6,4)=0.0000,{0}" &
                                    "        @PcBaseIrrf       numeric(6,4)=0.0000,{0}" &
                                    "        @PcProvisaoIrrf   numeric(6,4)=0.0000,{0}" &
                                    "        @VrDependente     numeric(12,2)=0.00,{0}" &
                                    "        @IsencaoPorIdade  numeric(12,2)=0.00,{0}" &
                                    "        @AliqReducao      numeric(6,6)=0.00,{0}" &
                                    "        @DescontoSimplif  numeric(12,2)=0.00,{0}" &
                                    "        @ReducaoMaxima    numeric(12,2)=0.00,{0}" &
                                    "        @VrMinimo         numeric(12,2)=0.00,{0}" &
                                    "        @PcIss            numeric(6,4)=0.0000,{0}" &
                                    "        @PcBaseIss        numeric(6,4)=0.0000{0}" &
                                    " select top 1 @PcFundoDeReserva=TvrPcFaixa from TB_TVR where TvrTipoDeValor='FOLHA fundo de reserva'           and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcBaseInss=TvrPcFaixa       from TB_TVR where TvrTipoDeValor='INSS alíquota da base de cálculo' and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcInssPf=TvrPcFaixa         from TB_TVR where TvrTipoDeValor='INSS alíquota PF'                 and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcInssPJ=TvrPcFaixa         from TB_TVR where TvrTipoDeValor='INSS alíquota PJ'                 and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcInssTerceiros=TvrPcFaixa  from TB_TVR where TvrTipoDeValor='INSS alíquota terceiros'          and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcBaseIrrf=TvrPcFaixa       from TB_TVR where TvrTipoDeValor='IRRF alíquota da base de cálculo' and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcProvisaoIrrf=TvrPcFaixa   from TB_TVR where TvrTipoDeValor='IRRF alíquota provisão'           and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @VrDependente=TvrValor       from TB_TVR where TvrTipoDeValor='IRRF dedução por dependente'      and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @IsencaoPorIdade=TvrValor    from TB_TVR where TvrTipoDeValor='IRRF isenção por idade'           and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @AliqReducao=TvrPcFaixa/100  from TB_TVR where TvrTipoDeValor='IRRF alíquota de redução'         and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @DescontoSimplif=TvrValor    from TB_TVR where TvrTipoDeValor='IRRF desconto simplificado'       and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @ReducaoMaxima=TvrValor      from TB_TVR where TvrTipoDeValor='IRRF redução máxima'              and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @VrMinimo=TvrValor           from TB_TVR where TvrTipoDeValor='IRRF recolhimento mínimo'         and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcIss=TvrPcFaixa            from TB_TVR where TvrTipoDeValor='ISS alíquota'                     and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select top 1 @PcBaseIss=TvrPcFaixa        from TB_TVR where TvrTipoDeValor='ISS alíquota da base de cálculo'  and TvrData<=@DataRepasse order by TvrData desc{0}" &
                                    " select    [matr], [pref], [CPF], [NIT], [ID folha], [nome], [idade], [quant], [bruto], [desc.concedido], [ISS], [INSS PF], [INSS terc], [prov IRRF], [dep],{0}" &
                                    "           case when [red IRRF]<0 then 0.00 else [red IRRF]end [red IRRF], [vr.IRRF], [IRRF dev], [IRRF pag] from{0}" &
                                    "(select *, case when [vr.IRRF]<[prov IRRF] then [prov IRRF]-[vr.IRRF] else 0.00 end[IRRF dev],{0}" &
                                    "           case when [vr.IRRF]>[prov IRRF] then [vr.IRRF]-[prov IRRF] else 0.00 end[IRRF pag] from{0}" &
                                    "(select    [matr], [pref], [CPF], [NIT], [ID folha], [nome], [idade], [quant], [bruto], [desc.concedido], [ISS], [INSS PF], [INSS terc], [prov IRRF], [dep],{0}" &
                                    "           case when [vr.IRRF]<@VrMinimo then 0.00 else [vr.IRRF] end[vr.IRRF], [base líq IRRF], convert(numeric(12,2), [alíq IRRF]*100)[alíq IRRF], [dedução IRRF], [red IRRF]  from{0}" &
                                    "(select *, [vr.IRRF P]-[red IRRF][vr.IRRF] from{0}" &
                                    "(select *, case when [redução IRRF P]>[vr.IRRF P] then [vr.IRRF P] when [redução IRRF P]<0 then 0.00 else [redução IRRF P]end[red IRRF] from{0}" &
                                    "(select *, convert(numeric(12,2), [base líq IRRF]*[alíq IRRF])-[dedução IRRF][vr.IRRF P], convert(numeric(12,2), (@ReducaoMaxima-([base IRRF]-[isenção idade])*@AliqReducao))[redução IRRF P] from{0}" &
                                    "(select *, isnull((select top 1 TvrPcFaixa from TB_TVR where TvrTipoDeValor='IRRF faixa' and TvrData<=@DataRepasse and TvrVrFaixaDe<=[base líq IRRF] order by TvrVrFaixaDe desc), 0.0000)[alíq IRRF],{0}" &
                                    "           isnull((select top 1 TvrValor   from TB_TVR where TvrTipoDeValor='IRRF faixa' and TvrData<=@DataRepasse and TvrVrFaixaDe<=[base líq IRRF] order by TvrVrFaixaDe desc), 0.0000)[dedução IRRF] from{0}" &
                                    "(select *, @DescontoSimplif[desc simplif], isnull([INSS PF], 0.00)+isnull([vr.dependentes], 0.00)[deduções], isnull([base IRRF], 0.00)-[isenção idade]-case when isnull([INSS PF], 0.00)+isnull([vr.dependentes], 0.00)<@DescontoSimplif then @DescontoSimplif else isnull([INSS PF], 0.00)+isnull([vr.dependentes], 0.00) end[base líq IRRF] from{0}" &
                                    "(select    [matr], isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrCpfCnpj[CPF], isnull(MtrINSS, 0)[NIT], convert(int, isnull(OcrOcorrencia, '0'))[ID folha], MtrNome[nome], [idade], [quant], [bruto], [isenção idade],{0}" &
                                    "           convert(numeric(12,2), [bruto]*@PcFundoDeReserva)[desc.concedido],{0}" &
                                    "           convert(numeric(12,2), [base ISS]*@PcIss)[ISS],{0}" &
                                    "           convert(numeric(12,2), [base INSS]*@PcInssPf)[INSS PF],{0}" &
                                    "           convert(numeric(12,2), [base INSS]*@PcInssTerceiros)[INSS terc],{0}" &
                                    "           convert(numeric(12,2), [bruto]*@PcProvisaoIrrf)[prov IRRF],{0}" &
                                    "           [base IRRF], isnull(MtrDepIR, 0)[dep],{0}" &
                                    "           isnull(@VrDependente*MtrDepIr, 0.00)[vr.dependentes]  from{0}" &
                                    "(select *, case when [idade]<65 then 0.00 else @IsencaoPorIdade end[isenção idade], convert(numeric(12,2), [bruto]*@PcBaseInss)[base INSS],{0}" &
                                    "           convert(numeric(12,2), [bruto]*@PcBaseIss)[base ISS],{0}" &
                                    "           convert(numeric(12,2), [bruto]*@PcBaseIrrf)[base IRRF] from{0}" &
                                    "(select    CrfUnidade[matr], OcrOcorrencia, JalviRen.dbo.fIdade(MtrNascimento, @DataRepasse)[idade], sum(isnull(CrfVrMotorista, CrfVrCorrida))[bruto], count(1)[quant] from TB_CRF{0}" &
                                    "           left join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                    "           left join TB_DPT on DptDeposito=CrfDeposito{0}" &
                                    "           left join TB_OCR on OcrTabela='TB_MTR' and OcrChave='IdFolha Matricula '+ltrim(str(MtrMatricula))+' Empresa '+ltrim(str(@Empresa)){0}" &
                                    "           where DptEmpresa=@Empresa and DptDtDeposito between @DataDe and @DataAte and CrfUnidade>0 and (@SomenteAtivos='N' or MtrSituacao=1){0}" &
                                    "           group by CrfUnidade, OcrOcorrencia, MtrNascimento)[T1]{0}" &
                                    "           left join TB_MTR on MtrMatricula=[matr])[T2])[T3])[T4])[T5])[T6])[T7])[T8])[T9])[T10]{0}" &
                                    "           order by [pref], [matr]", "---", "I|I║#000|TC║#00000000000|TC║#00000000000|I|T|I|I|V|V|V|V|V|V|I|V|V|V|V", "Nenhuma corrida encontrada no mês indicado", ""}
    ''' <summary>
    ''' Lists each ride of the month except those with CrfSituacao 5. Unlike the other queries, it
    ''' filters by the contract's company (CldEmpresa) rather than the deposit's company. The image
    ''' column joins the TB_EPR row of company 1. Its template has no repasse date, so {4} is the
    ''' active flag.
    ''' </summary>
    Private aNaoFaturadas() As String = {"declare @Empresa       int={1}{0}" &
                                         "        @DataDe        date={2}{0}" &
                                         "        @DataAte       date={3}{0}" &
                                         "        @SomenteAtivos char(1)={4}{0}" &
                                         "        @DataHora      datetime=SysDateTime(){0}{0}" &
                                         "select  CrfData[data], CrfContrato[contrato], isnull(CrfVrMotorista, CrfVrCorrida)[valor], CrfFormaPagto[forma pagto], CrfSituacao[sit], CrfPrestador[prestador],{0}" &
                                         "        CrfTipoQru[tipo qru], CrfQru[qru], CrfPrefixo[pref], CrfUnidade[matr], CldNomefantasia[empresa], EprImgSrc+IblUrl[imagem] from TB_CRF{0}" &
                                         "        left join TB_EPR on EprEmpresa=1{0}" &
                                         "        left join TB_IBL on IblId=CrfId{0}" &
                                         "        left join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                         "        left join TB_DPT on DptDeposito=CrfDeposito{0}" &
                                         "        left join TB_CLD on CldContrato=CrfContrato{0}" &
                                         "        where CldEmpresa=@Empresa and DptDtDeposito between @DataDe and @DataAte and CrfUnidade>0 and CrfSituacao<>5 and (@SomenteAtivos='N' or MtrSituacao=1){0}" &
                                         "        order by [data], [contrato], [qru]", "---", "D|I|V|I|I|I|I|I|I║#000|I|T|L║VOUCHER", "", ""}
    ''' <summary>
    ''' Lists one row per ride, using the same deposit filter and the same value expression (driver
    ''' value, falling back to ride value) as T1 of the repasse query. This lets the printed list
    ''' show the rides behind each driver's bruto.
    ''' </summary>
    Private aCorridas() As String = {"declare @Empresa          int={1}{0}" &
                                     "        @DataDe           date={2}{0}" &
                                     "        @DataAte          date={3}{0}" &
                                     "        @DataRepasse      date={4}{0}" &
                                     "        @SomenteAtivos    char(1)={5}{0}" &
                                     "        @ApuradoEm        datetime=SysDateTime(){0}{0}" &
                                     "select  isnull(MtrPrefixo, MtrExPrefixo)[pref], CrfUnidade[matr], DptDtDeposito[dep em], CrfDeposito[RD], CrfPrestador[prest],{0}" &
                                     "        CrfTipoQru[tipo], CrfQru[qru], CrfData[data], CrfContrato[CT], CldNomeFantasia[empresa], isnull(CrfVrMotorista, CrfVrCorrida)[vr.corrida], EprImgSrc+IblUrl[imagem] from TB_CRF{0}" &
                                     "        left join TB_EPR on EprEmpresa=1{0}" &
                                     "        left join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                     "        left join TB_DPT on DptDeposito=CrfDeposito{0}" &
                                     "        left join TB_CLD on CldContrato=CrfContrato{0}" &
                                     "        left join TB_IBL on IblId=CrfId{0}" &
                                     "        where DptEmpresa=@Empresa and DptDtDeposito between @DataDe and @DataAte and CrfUnidade>0 and (@SomenteAtivos='N' or MtrSituacao=1){0}" &
                                     "        order by [pref], [matr], [dep em], [RD], [tipo], [qru]", "---", "I║#000|I|D|I|I|I|I|D|I|T║100|V|L║VOUCHER", "Nenhuma corrida encontrada no mês indicado", ""}
    ''' <summary>
    ''' Lists one driver's rides for the month by registration. It has no active-only filter and no
    ''' ordering, and it is loaded into the ride grid in place of the month list.
    ''' </summary>
    Private aCorridasDoMotorista() As String = {"declare @Empresa   int={1}{0}" &
                                                "        @DataDe    date={2}{0}" &
                                                "        @DataAte   date={3}{0}" &
                                                "        @Matricula int={4}{0}" &
                                                "        @DataHora  datetime=SysDateTime(){0}{0}" &
                                                "select  CrfData[data], CrfContrato[contrato], isnull(CrfVrMotorista, CrfVrCorrida)[valor], CrfFormaPagto[forma pagto], CrfSituacao[sit], CrfPrestador[prestador],{0}" &
                                                "        CrfTipoQru[tipo qru], CrfQru[qru], CrfPrefixo[pref], CrfUnidade[matr], CldNomefantasia[empresa], EprImgSrc+IblUrl[url] from TB_CRF{0}" &
                                                "        left join TB_EPR on EprEmpresa=1{0}" &
                                                "        left join TB_IBL on IblId=CrfId{0}" &
                                                "        left join TB_DPT on DptDeposito=CrfDeposito{0}" &
                                                "        left join TB_CLD on CldContrato=CrfContrato{0}" &
                                                "        where DptEmpresa=@Empresa and DptDtDeposito between @DataDe and @DataAte and CrfUnidade=@Matricula", "---", "D|I|V|I|I|I|I|I|I║#000|I|T|T", "", ""}
    Private aMotoristas() As String = {"declare @Empresa  int={1}{0}" &
                                       "        @IdFolha  int={2}{0}" &
                                       "        @DataHora datetime=SysDateTime(){0}{0}" &
                                       "select  convert(int, isnull(OcrOcorrencia,0))[id folha], MtrCpfCnpj[cpf/cnpj], MtrInss[inss], MtrNome[nome],{0}" &
                                       "        isnull(MtrPrefixo, MtrExPrefixo)[prefixo], MtrMatricula[matrícula] from TB_MTR{0}" &
                                       "        left join TB_OCR on OcrTabela='TB_MTR' and OcrChave='IdFolha Matricula '+ltrim(str(MtrMatricula))+' Empresa '+ltrim(str(@Empresa)){0}" &
                                       "        where convert(int, isnull(OcrOcorrencia, 0))>=@IdFolha{0}" &
                                       "        order by [id folha]{0}", "---", "TD|TD|TD|T|TD|TD", "Nenhum motorista encontrado", "Autonomos", "False"}
    Private wCnpjWelbeVik As Int64 = 21969206000102
    ''' <summary>
    ''' Company number read from the selector item; 0 means no company is chosen.
    ''' </summary>
    Private wEmpresa As Integer
    Private aEmpresaCbx() As String
    ''' <summary>
    ''' Company code for the accounting export, read from TB_OCR. It opens every exported record and
    ''' is part of both file names, and searching stays disabled while it is 0.
    ''' </summary>
    Private wCodigoEmpresa As UShort
    Private wQtLancamentosFechamento As Integer
    Private wSomenteAtivos As String
    ''' <summary>
    ''' Month window set by each search: the first day, the last day, and the day after the last.
    ''' The double-click, export and record handlers reuse it, and it keeps the previous search's
    ''' month until the next search.
    ''' </summary>
    Private wDataDe As Date
    Private wDataAte As Date
    Private wDataRepasse As Date
    ''' <summary>
    ''' Permission flags read on load; each one gates a button or a grid edit.
    ''' </summary>
    Private PodeGerarConsultarRepasse As Boolean
    Private PodeGravarFechamento As Boolean
    Private PodeAtualizarIdFolha As Boolean
    Private PodeAlterarNumeroDeDependentes As Boolean
    Private PodeExportarDadosParaContabilidade As Boolean
    ''' <summary>
    ''' Text returned by a SQL batch, empty on success, which is passed to FSemErrosAlertas as the
    ''' error to show.
    ''' </summary>
    Private wStatus As String
    ''' <summary>
    ''' Writers for the launch file and the driver file; each is opened, filled and closed within
    ''' one handler.
    ''' </summary>
    Private swRepasse As System.IO.StreamWriter
    Private swAutonomos As System.IO.StreamWriter
    Private wRepassesTxt As String
    Private wAutonomosTxt As String
    ''' <summary>
    ''' TB_OCR key holding the company's last exported ID folha, and that number. New IDs and the
    ''' next driver export both start after it.
    ''' </summary>
    Private cUltimoMotoristaExportado As String
    Private wUltimoMotoristaExportado As Integer
    ''' <summary>
    ''' Rates used only by the launch export and fixed here, while the SQL query reads its own rates
    ''' from TB_TVR, so changing one set does not change the other.
    ''' </summary>
    Private wPorcIss As Decimal = 0
    Private wVrIss As Decimal
    Private wVenctoIss As Integer = 0
    Private wPcBaseInss As Decimal = 0.2
    Private wVrBaseInss As Decimal
    Private wPorcSest As Decimal = 0.003
    Private wPorcSenat As Decimal = 0.002
    Private wPorcInss As Decimal = 0.04
    Private wPcBaseIr As Decimal = 0.6
    Private wVrBaseIr As Decimal
    Private wVrBruto As Decimal
    Private wVrSest As Decimal
    Private wVrSenat As Decimal
    Private wVrInss As Decimal
    ''' <summary>
    ''' Amounts written as zero in every launch record; nothing assigns them.
    ''' </summary>
    Private wVrPensao As Decimal = 0.00
    Private wVrDesc As Decimal = 0.00
    Private wVrProv As Decimal = 0.00
    Private wDepIr As Integer
    Private wVrIrrf As Decimal = 0
    ''' <summary>
    ''' Record buffers for the driver file and the launch file.
    ''' </summary>
    Private wRegAut As String
    Private wRegRpa As String
    ''' <summary>
    ''' The picked month as yyyyMM and the picker date as yyyyMMdd; both are written into each
    ''' launch record.
    ''' </summary>
    Private wAnoMes As String
    Private WDataPagamento As String
    ''' <summary>
    ''' TB_OCR keys and values of the last launch number exported for the previous month and for the
    ''' picked month. wLancamento also serves as the running counter during the export.
    ''' </summary>
    Private wChaveAnoMesAnterior As String
    Private wLancamentoAnterior As Integer
    Private wChaveAnoMes As String
    Private wLancamento As Integer
    Private wFileInfo As System.IO.FileInfo
    ''' <summary>
    ''' Counts of repasse rows without a NIT or without an ID folha, and the warning text built from
    ''' them.
    ''' </summary>
    Private wQtSemNIT As Integer
    Private wQtSemIdFolha As Integer
    Private wObsSem As String
    ''' <summary>
    ''' Scratch SQL text that several handlers overwrite.
    ''' </summary>
    Private wSelect As String
    ''' <summary>
    ''' Reused for the last exported ID when the company changes; FDvwRepasse declares its own local
    ''' of the same name.
    ''' </summary>
    Private wIdFolha As Integer
    Private wChave As String
    ''' <summary>
    ''' Parts of a TB_OCR driver key split on spaces, and the registration taken from part 2.
    ''' </summary>
    Private aMatricula() As String
    Private wMatricula As Integer
    Private wQtFechamentos As Integer

    Private Sub FRMPGPI3_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' A copy: "Selecione" stays out of the list the other screens share.
            aEmpresaCbx = aEmpresa.Clone
            aEmpresaCbx(0) = "Selecione"
            EmpresaCbx.DataSource = aEmpresaCbx
            ' Defaults the month to the last day of the previous month, because subtracting
            ' today's day number from today lands on that day.
            RepassePkr.Value = Now.Date.AddDays(0 - Now.Date.Day)
            PodeGerarConsultarRepasse = FPermissaoPara("FRMPGPI3-gerar/consultar repasse")
            PodeGravarFechamento = FPermissaoPara("FRMPGPI3-gravar fechamento")
            PodeAtualizarIdFolha = FPermissaoPara("FRMPGPI3-atualizar ID folha")
            ' Without the generate/consult permission the form closes before the rest of the setup
            ' runs; the last two permission flags are read only after this check.
            If Not PodeGerarConsultarRepasse Then
                Close()
                Exit Sub
            End If
            FDvwBotaoDireitoMouse({DvwRepasse, DvwNaoFaturadas, DvwCorridas, DvwMotoristas})
            PodeAlterarNumeroDeDependentes = FPermissaoPara("FRMPGPI3-alterar números de dependentes IRRF")
            PodeExportarDadosParaContabilidade = FPermissaoPara("FRMPGPI3-Exportar dados para contabilidade")
            MdiParent = MDIPrincipal
            MinimumSize = Size
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            ' Search stays disabled until a company with a stored export code is chosen.
            PesquisarBtn.Enabled = False
            FTxtReadOnly({CodigoEmpresaTxt, NomeTxt, StatusTxt}, True, False, True, True, True)
            SomenteAtivosChk.Checked = True
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Try
            ' Val reads the leading number of the item text, so the "Selecione" entry at index 0
            ' gives 0.
            wEmpresa = Val(EmpresaCbx.SelectedItem)
            ' Everything tied to the previous company is reset before the zero check, so returning
            ' to "Selecione" leaves an empty form.
            wCodigoEmpresa = 0
            wUltimoMotoristaExportado = 0
            CodigoEmpresaTxt.Text = ""
            IdFolhaTxt.Text = ""
            NomeTxt.Text = ""
            ExportarMotoristasBtn.Enabled = False
            ExportarLancamentosBtn.Enabled = False
            GravarBtn.Enabled = False
            FDvwClear({DvwRepasse, DvwNaoFaturadas, DvwCorridas, DvwMotoristas})
            If wEmpresa = 0 Then
                Exit Sub
            End If
            ' Locks the company until Sair unlocks it, so the grids, codes and counters below all
            ' belong to one company.
            EmpresaCbx.Enabled = False
            wSelect = String.Format("FRMPGPI3-Código da empresa {0} para exportação", wEmpresa)
            ' The export code is stored in TB_OCR under a per-company key; a missing value or 0
            ' disables both search and driver export.
            wCodigoEmpresa = FInteiro(FOcrSelect(wSelect))
            ExportarMotoristasBtn.Enabled = wCodigoEmpresa > 0 And PodeExportarDadosParaContabilidade
            If wCodigoEmpresa > 0 Then
                CodigoEmpresaTxt.Text = wCodigoEmpresa
            End If
            PesquisarBtn.Enabled = wCodigoEmpresa > 0
            cUltimoMotoristaExportado = String.Format("FRMPGPI3-último motorista exportado empresa {0}", wEmpresa)
            ' Last ID folha sent to accounting. A 0 here leaves IdFolhaTxt and NomeTxt empty, and
            ' the driver export treats an empty name as a request to export all drivers.
            wIdFolha = FInteiro(FOcrSelect(cUltimoMotoristaExportado))
            If wIdFolha = 0 Then
                Exit Sub
            End If
            ' Finds the driver key whose stored ID equals the last exported one for this company.
            wSelect = String.Format("select OcrChave from TB_OCR where OcrTabela='TB_MTR' and OcrOcorrencia='{0}' and Ocrchave like '% Empresa {1}'", wIdFolha, wEmpresa)
            wChave = FTexto(FSqlExecuteScalar(wSelect), 0)
            ' Keys look like "IdFolha Matricula 123 Empresa 4", so splitting on spaces gives five
            ' parts with the registration at index 2. Any result that does not split into five
            ' parts is treated as no driver found.
            aMatricula = wChave.Split(" "c)
            If aMatricula.Count = 5 Then
                wMatricula = aMatricula(2)
            Else
                wMatricula = 0
                FMsg("O primeiro ID FOLHA a ser criado será o número " & wIdFolha + 1, MessageBoxIcon.Exclamation)
            End If
            NomeTxt.Text = FTexto(FSqlExecuteScalar(String.Format("select MtrNome from TB_MTR where MtrMatricula={0}", wMatricula)), 0)
            IdFolhaTxt.Text = wIdFolha.ToString
            ' Kept as the number after which the next driver export and new IDs start.
            wUltimoMotoristaExportado = IdFolhaTxt.Text
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub IdFolhaTxt_LostFocus(sender As Object, e As EventArgs) Handles IdFolhaTxt.LostFocus
        NomeTxt.Text = ""
        ' Lets the user retype the last exported ID. The parsed value is stored even when no
        ' driver key matches it, and text that fails to parse sets it to 0, so the next export
        ' then starts from ID 1.
        If UInt32.TryParse(IdFolhaTxt.Text, wUltimoMotoristaExportado) And wUltimoMotoristaExportado > 0 Then
            wSelect = String.Format("select OcrChave from TB_OCR where OcrTabela='TB_MTR' and OcrOcorrencia='{0}' and Ocrchave like '% Empresa {1}'", wUltimoMotoristaExportado, wEmpresa)
            wChave = FTexto(FSqlExecuteScalar(wSelect), 0)
            aMatricula = wChave.Split(" "c)
            If aMatricula.Count = 5 Then
                wMatricula = aMatricula(2)
                NomeTxt.Text = FTexto(FSqlExecuteScalar(String.Format("select MtrNome from TB_MTR where MtrMatricula={0}", wMatricula)), 0)
                IdFolhaTxt.Text = wUltimoMotoristaExportado.ToString
            End If
        End If
    End Sub

    Private Sub ExportarMotoristasBtn_Click(sender As Object, e As EventArgs) Handles ExportarMotoristasBtn.Click
        Try
            ' An empty name means no last exported driver is known, so the export would start at
            ' ID 1; the user must confirm that case first.
            If NomeTxt.Text = "" Then
                If FYesNo("Quer exportar os dados de todos os motoristas?", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If
            If FExportarMotoristas() Then
                ' After a successful export, the grid is reloaded from ID 1 so the printed report
                ' lists every driver that has an ID folha, not only the ones just written.
                aMotoristas(1) = String.Format(aMotoristas(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(1, ",", True))
                aMotoristas(4) = String.Format("Autonomos da empresa {0}", wEmpresa)
                If FDvwFill(Me, DvwMotoristas, aMotoristas) Then
                    FDvwImpressao(Me, DvwMotoristas, aMotoristas, New String() {}, 1024, 0, "R", False)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Function FExportarMotoristas() As Boolean
        ' Loads drivers whose ID folha is greater than the last exported one, in ID order. Drivers
        ' without an ID are left out because their ID reads as 0.
        aMotoristas(1) = String.Format(aMotoristas(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wUltimoMotoristaExportado + 1, ",", True))
        aMotoristas(4) = String.Format("Autonomos da empresa {0}", wEmpresa)
        If FDvwFill(Me, DvwMotoristas, aMotoristas) Then
            ' The user sees the driver count and can cancel before any file is created.
            If FYesNo(String.Format("Será gerado arquivo com informações de{0}{1}{2} motorista(s){3}{4}Está correto?", L, L, DvwMotoristas.Rows.Count, L, L), MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If
            ' The file is AUT_<code>_<first ID in five digits>.TXT in the documents folder; for
            ' example, a last exported ID of 41 gives AUT_<code>_00042.TXT.
            wAutonomosTxt = String.Format("{0}\AUT_{1}_{2}.TXT", wpPastaDocumentos, wCodigoEmpresa, Format(wUltimoMotoristaExportado + 1, "#00000"))
            swAutonomos = New System.IO.StreamWriter(wAutonomosTxt)
            Dim wIdade1 As Integer = 1
            Dim wIdade2 As Integer = 1
            Dim wIdade3 As Integer = 1
            Dim wIdade4 As Integer = 1
            ' The reference date is the last day of the month before today, independent of the
            ' repasse picker.
            Dim DataReferencia As Date = Now.Date.AddDays(0 - Now.Date.Day)
            Dim ChanceFGTS As Integer = 25
            Dim NaturezaDaRubrica As Integer = 3
            Dim CodigoDaRubrica As Integer = 201
            Dim CodigoDaFuncaoGFIP As Integer = 0
            ' Each row also updates IdFolhaTxt and NomeTxt, so after the loop they show the last
            ' driver written.
            For wRow As Integer = 0 To DvwMotoristas.Rows.Count - 1
                IdFolhaTxt.Text = FInteiro(DvwMotoristas("id folha", wRow).Value)
                NomeTxt.Text = FTexto(DvwMotoristas("nome", wRow).Value, 0)
                ' Fixed-width record: company code (7), CPF/CNPJ (11), NIT (11), name without
                ' accents padded to 70, four fields holding 1 at width 10 each, the reference date
                ' as yyyyMMdd, then the constants 25, 3, 201 and 0 at widths 2, 1, 6 and 8.
                wRegAut = F_StrZero(wCodigoEmpresa, 7) & F_StrZero(FInteiro(DvwMotoristas("cpf/cnpj", wRow).Value), 11) & F_StrZero(FInteiro(DvwMotoristas("inss", wRow).Value), 11) & FSemAcentos(NomeTxt.Text, 0, False).PadRight(70) & F_StrZero(wIdade1, 10) & F_StrZero(wIdade2, 10) & F_StrZero(wIdade3, 10) & F_StrZero(wIdade4, 10) & Format(DataReferencia, "yyyyMMdd") & F_StrZero(ChanceFGTS, 2) & F_StrZero(NaturezaDaRubrica, 1) & F_StrZero(CodigoDaRubrica, 6) & F_StrZero(CodigoDaFuncaoGFIP, 8)
                swAutonomos.WriteLine(wRegAut)
            Next
            ' Rows are ordered by ID, so the last row's ID becomes the new last exported number.
            ' It is saved under the company key so the next export starts after it.
            wUltimoMotoristaExportado = IdFolhaTxt.Text
            FOcrUpdate(cUltimoMotoristaExportado, IdFolhaTxt.Text)
            swAutonomos.Flush()
            swAutonomos.Close()
            wFileInfo = New System.IO.FileInfo(wAutonomosTxt)
            StatusTxt.Text = String.Format("{0}", wFileInfo.FullName)
            FMsg("Arquivo gerado: " & wFileInfo.Name, MessageBoxIcon.Exclamation)
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            If Val(EmpresaCbx.SelectedItem) = 0 Then
                FMsg("Selecione uma EMPRESA", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Requires an "IRRF faixa" row with TvrValor 0.00, dated in the picked year no later
            ' than the picked month. That row is taken as a sign that the year's IRRF table was
            ' loaded; without it, nothing is searched.
            wSelect = String.Format("declare @Ano smallint={0},{1}", RepassePkr.Value.Year, vbNewLine) &
                  String.Format("        @Mes smallint={0}{1}", RepassePkr.Value.Month, vbNewLine) &
                  String.Format("select  'S' from TB_TVR where TvrTipoDeValor='IRRF faixa' and{0}", vbNewLine) &
                  "        year(TvrData)=@Ano and month(TvrData)<=@Mes and TvrValor=0.00"
            If FTexto(FSqlExecuteScalar(wSelect), 0) <> "S" Then
                FMsg(String.Format("Tabela do IR de {0} não encontrada", RepassePkr.Value.Year), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            FDvwClear({DvwRepasse, DvwNaoFaturadas, DvwCorridas, DvwMotoristas})
            wSomenteAtivos = If(SomenteAtivosChk.Checked, "S", "N")
            ' Example: a picker on day 15 of a 31-day month gives wDataDe day 1, wDataAte day 31,
            ' and wDataRepasse day 1 of the next month, which is the date used to pick TB_TVR
            ' rates.
            wDataDe = RepassePkr.Value.Date.AddDays(0 - RepassePkr.Value.Date.Day + 1)
            wDataAte = wDataDe.AddMonths(1).AddDays(-1)
            wDataRepasse = wDataAte.AddDays(1)
            ExportarLancamentosBtn.Enabled = False
            GravarBtn.Enabled = False
            wQtSemNIT = 0
            wQtSemIdFolha = 0
            wObsSem = ""
            ' The "," argument supplies the comma that each declare line in the template leaves
            ' out. Worked IRRF path with sample table values: bruto 5000.00 and @PcBaseIrrf 0.6
            ' give base IRRF 3000.00. INSS PF 100.00 plus 2 dependents at 200.00 make 500.00 in
            ' deductions, which beats a 400.00 simplified discount. So base líq IRRF is 3000.00 −
            ' 500.00 = 2500.00 for a driver under 65, who gets no age exemption.
            aRepasse(1) = String.Format(aRepasse(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(wDataAte, ","), FSqlData(wDataRepasse, ","), FSqlStr(wSomenteAtivos, True, ","))
            aRepasse(4) = String.Format("Folha de pagamento dos autônomos da empresa {0} ref {1}", wEmpresa, Format(wDataDe, "MM/yyyy"))
            ' Continuing the example: among rows dated up to @DataRepasse, the bracket with the
            ' highest TvrVrFaixaDe at or below 2500.00 supplies the rate and deduction. With rate
            ' 0.15 and deduction 300.00, vr.IRRF P is 375.00 − 300.00 = 75.00. The reduction term
            ' is clamped into 0 to 75.00 and subtracted, and a result below @VrMinimo becomes 0.
            ' With prov IRRF 50.00, IRRF pag is then 25.00 and IRRF dev is 0.00.
            If FDvwFill(Me, DvwRepasse, aRepasse) Then
                For wRow As Integer = 0 To DvwRepasse.Rows.Count - 1
                    ' A zero NIT or ID folha comes from the query's isnull defaults when the
                    ' driver has no NIT or no TB_OCR key. Such rows are counted for the warning
                    ' and are later skipped by the launch export.
                    If FInteiro(DvwRepasse("NIT", wRow).Value) = 0 Then wQtSemNIT += 1
                    If FInteiro(DvwRepasse("ID folha", wRow).Value) = 0 Then wQtSemIdFolha += 1
                Next
                If wQtSemNIT > 0 Then wObsSem += String.Format("{0} motoristas sem NIT{1}", wQtSemNIT, L)
                If wQtSemIdFolha > 0 Then wObsSem += String.Format("{0} motoristas sem ID folha{1}", wQtSemIdFolha, L)
                ' An ascending sort by ID folha brings the zero-ID rows to the top, where they can
                ' be assigned by double-click.
                If wQtSemIdFolha > 0 Then FDvwSort(DvwRepasse, "ID folha", "A")
                ' FSemErrosAlertas receives the counts as its alert text; the file name, counters
                ' and other grids are prepared only when it returns True.
                If FSemErrosAlertas("", wObsSem) Then
                    FFrmWait(Me)
                    ' A repeated search for the same month builds the same path, and the launch
                    ' export overwrites that file.
                    wRepassesTxt = String.Format("{0}\FP_{1}_{2}.TXT", wpPastaDocumentos, wCodigoEmpresa, Format(RepassePkr.Value.Date, "MMyyyy"))
                    wAnoMes = Format(RepassePkr.Value.Date, "yyyyMM")
                    WDataPagamento = Format(RepassePkr.Value.Date, "yyyyMMdd")
                    ' The previous month's key takes its yyyyMM from the day before the first of
                    ' the picked month, so it names the previous month even across a year change.
                    wChaveAnoMesAnterior = String.Format("FRMPGPI3-último lançamento exportado empresa {0} {1}", wEmpresa, Format(RepassePkr.Value.Date.AddDays(0 - RepassePkr.Value.Date.Day), "yyyyMM"))
                    wLancamentoAnterior = FInteiro(FOcrSelect(wChaveAnoMesAnterior))
                    wChaveAnoMes = String.Format("FRMPGPI3-último lançamento exportado empresa {0} {1}", wEmpresa, wAnoMes)
                    ' A non-zero value means this month was already exported, and wQtFechamentos
                    ' counts every stored month for this company.
                    wLancamento = FInteiro(FOcrSelect(wChaveAnoMes))
                    wSelect = String.Format("select count(1) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'FRMPGPI3-último lançamento exportado empresa {0} %'", wEmpresa)
                    wQtFechamentos = FInteiro(FSqlExecuteScalar(wSelect))
                    ' Prints the repasse grid, passing nome with the label TOTAL followed by the
                    ' numeric columns.
                    FDvwImpressao(Me, DvwRepasse, aRepasse, New String() {"nome|TOTAL", "quant", "bruto", "desc.concedido", "ISS", "INSS PF", "INSS terc", "prov IRRF", "vr.IRRF", "IRRF dev", "IRRF pag"}, 1024, 0, "R", False)
                    FDvwRepasse(-1, -1)
                    aCorridas(1) = String.Format(aCorridas(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(wDataAte, ","), FSqlData(wDataRepasse, ","), FSqlStr(wSomenteAtivos, True, ","))
                    aCorridas(4) = String.Format("Boletos repassados da empresa {0} em {1}", wEmpresa, Format(wDataDe, "MM/yyyy"))
                    If FDvwFill(Me, DvwCorridas, aCorridas) Then
                        FDvwCorridas()
                    End If
                    ' The unbilled-ride template takes one parameter fewer than the others because
                    ' it uses no repasse date.
                    aNaoFaturadas(1) = String.Format(aNaoFaturadas(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(wDataAte, ","), FSqlStr(wSomenteAtivos, True, ","))
                    aNaoFaturadas(4) = String.Format("Corridas não faturadas da empresa {0} em {1}", wEmpresa, Format(wDataDe, "MM/yyyy"))
                    If FDvwFill(Me, DvwNaoFaturadas, aNaoFaturadas) Then
                        FDvwNaoFaturadas()
                    End If
                    ' Launch export needs the permission and this month not yet exported. It also
                    ' needs either no stored month at all for the company, meaning a first export,
                    ' or a positive counter for the previous month, because numbering continues
                    ' from that counter.
                    ExportarLancamentosBtn.Enabled = PodeExportarDadosParaContabilidade And (wQtFechamentos = 0 Or wLancamentoAnterior > 0) And wLancamento = 0
                    GravarBtn.Enabled = PodeGravarFechamento
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Runs whether or not the Try block failed.
        FFrmDefault(Me, False)
    End Sub

    Private Sub DvwRepasse_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwRepasse.CellDoubleClick
        ' Passes the clicked cell; a negative row means a header, and a negative column means the
        ' row header.
        FDvwRepasse(e.ColumnIndex, e.RowIndex)
    End Sub

    Private Sub FDvwRepasse(wColumnIndex As Integer, wRowIndex As Integer)
        Dim wMatricula As Integer
        Dim wDepAnt As Byte
        Dim wDepois As String
        Dim wDepNew As Byte
        Dim wNIT As Int64
        Dim wPrefixo As Integer
        Dim wIdFolha As Integer
        ' Changes a driver's dependent count only if the stored value still equals the one shown,
        ' with null counted as 0, so a change made elsewhere since the search is not overwritten.
        ' On success it logs the old and new counts in TB_OCR and returns an empty string;
        ' otherwise it returns "Alteração não realizada".
        Dim aUpdDep() As String = {"declare @Matricula   int={1}{0}" &
                                   "        @DepIr       int={2}{0}" &
                                   "        @NovoDepIr   int={3}{0}" &
                                   "        @AlteradoPor varchar(50)={4}{0}" &
                                   "        @AlteradoEm  datetime=SysDateTime(){0}{0}" &
                                   "update  TB_MTR set MtrDepIr=@NovoDepIr, MtrUsuarioAlt=@AlteradoPor, MtrDtHrAlt=@AlteradoEm where MtrMatricula=@Matricula and isnull(MtrDepIr,0)=isnull(@DepIr,0){0}" &
                                   "if @@RowCount=1{0}" &
                                   "   begin{0}" &
                                   "     insert TB_OCR values ('TB_MTR', ltrim(str(@Matricula)), @AlteradoEm, @AlteradoPor,{0}" &
                                   "            'Número de dependentes alterado de '+ltrim(str(isnull(@DepIr,0)))+' para '+ltrim(str(isnull(@NovoDepIr,0)))){0}" &
                                   "     select ''{0}" &
                                   "   end{0}" &
                                   " else{0}" &
                                   "   select 'Alteração não realizada'", "---"}
        ' Transaction that gives a driver the next ID folha when none exists. It first reads any
        ' current ID through the same TB_OCR key the repasse query uses. If there is none, it
        ' takes the company's highest numeric ID plus 1 (1 when there is none), raised to
        ' @UltExportado+1 when that number is below @UltExportado; for example, highest 40 and
        ' last exported 55 give 56. It inserts the key row and an audit row and returns the ID, or
        ' returns a message after rollback on error.
        Dim aUpdIdFolha() As String = {"begin try{0}" &
                                       "  begin tran{0}" &
                                       "    declare @Empresa      int={1}{0}" &
                                       "            @Matricula    int={2}{0}" &
                                       "            @UltExportado int={3}{0}" &
                                       "            @IdFolha      int=0,{0}" &
                                       "            @NovoIdFolha  int=1,{0}" &
                                       "            @AlteradoPor  varchar(50)={4}{0}" &
                                       "            @AlteradoEm   datetime=SysDateTime(){0}{0}" &
                                       "    select  @IdFolha=convert(int, isnull(OcrOcorrencia, 0)) from TB_MTR{0}" &
                                       "            left join TB_OCR on OcrTabela='TB_MTR' and OcrChave='IdFolha Matricula '+ltrim(str(MtrMatricula))+' Empresa '+ltrim(str(@Empresa)){0}" &
                                       "            where MtrMatricula=@Matricula{0}{0}" &
                                       "    if @IdFolha=0{0}" &
                                       "       begin{0}" &
                                       "         select  top 1 @NovoIdFolha=convert(int, isnull(OcrOcorrencia, 0))+1 from TB_OCR{0}" &
                                       "                 where OcrTabela='TB_MTR' and OcrChave like 'IdFolha Matricula % Empresa '+ltrim(str(@Empresa)){0}" &
                                       "                 order by convert(int, isnull(OcrOcorrencia, 0)) desc{0}" &
                                       "         if @NovoIdFolha<isnull(@UltExportado, 0) set @NovoIdFolha=isnull(@UltExportado, 0)+1{0}" &
                                       "         insert  TB_OCR values ('TB_MTR', 'IdFolha Matricula '+ltrim(str(@Matricula))+' Empresa '+ltrim(str(@Empresa)), @AlteradoEm, @AlteradoPor, ltrim(str(@NovoIdFolha))){0}" &
                                       "         if @@RowCount=1{0}" &
                                       "            begin{0}" &
                                       "              insert TB_OCR values ('TB_MTR', ltrim(str(@Matricula)), @AlteradoEm, @AlteradoPor,{0}" &
                                       "                     'ID folha alterado de '+ltrim(str(isnull(@IdFolha,0)))+' para '+ltrim(str(isnull(@NovoIdFolha,0)))){0}" &
                                       "              select @NovoIdFolha{0}" &
                                       "            end{0}" &
                                       "         else{0}" &
                                       "            select @IdFolha{0}" &
                                       "      end{0}" &
                                       "    else{0}" &
                                       "       select @IdFolha{0}" &
                                       "  commit tran{0}" &
                                       "end try{0}" &
                                       "begin catch{0}" &
                                       "  rollback tran{0}" &
                                       "  select 'Não foi possível fazer a alteração'{0}" &
                                       "end catch{0}", "---"}
        Try
            ' A negative row means a column header was clicked; the search's call with (-1, -1)
            ' also stops here.
            If wRowIndex < 0 Then Exit Sub
            If wColumnIndex >= 0 Then
                ' Edits happen only on the dep or ID folha column, and only with the matching
                ' permission; clicks on other columns do nothing.
                If DvwRepasse.Columns(wColumnIndex).Name = "dep" And PodeAlterarNumeroDeDependentes Then
                    wMatricula = FInteiro(DvwRepasse("matr", wRowIndex).Value)
                    wDepAnt = FInteiro(DvwRepasse("dep", wRowIndex).Value)
                    ' Re-prompts until the text parses as a whole number from 0 to 99. An empty
                    ' answer, which is also what InputBox returns on Cancel, leaves without any
                    ' change.
                    Do
                        wDepois = InputBox("Qt.dep IRRF", wpProjeto, wDepAnt, -1, -1)
                        If wDepois = "" Then Exit Sub
                    Loop Until UInt32.TryParse(wDepois, wDepNew) And wDepNew <= 99
                    ' An unchanged count sends nothing to the database.
                    If wDepNew = wDepAnt Then Exit Sub
                    aUpdDep(1) = String.Format(aUpdDep(0), vbNewLine, FSqlNumeric(wMatricula, ",", True), FSqlNumeric(wDepAnt, ",", True), FSqlNumeric(wDepNew, ",", True), FSqlStr(wpLogin, True, ","))
                    wStatus = FTexto(FSqlExecuteScalar(aUpdDep(1)), 0)
                    ' The cell is updated only when the batch returned no error text; the IRRF
                    ' columns are not recalculated until the next search.
                    If FSemErrosAlertas(wStatus, "") Then DvwRepasse("dep", wRowIndex).Value = wDepNew
                ElseIf DvwRepasse.Columns(wColumnIndex).Name = "ID folha" And PodeAtualizarIdFolha Then
                    wMatricula = FInteiro(DvwRepasse("matr", wRowIndex).Value)
                    wIdFolha = FInteiro(DvwRepasse("ID folha", wRowIndex).Value)
                    wNIT = FInteiro(DvwRepasse("NIT", wRowIndex).Value)
                    ' Only rows still without an ID folha are assigned, and only when the driver
                    ' has a NIT; an existing ID is never changed here.
                    If wIdFolha = 0 Then
                        If wNIT > 0 Then
                            ' wUltimoMotoristaExportado feeds @UltExportado, so new IDs land after
                            ' the last number already sent to accounting.
                            aUpdIdFolha(1) = String.Format(aUpdIdFolha(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlNumeric(wUltimoMotoristaExportado, ",", True), FSqlStr(wpLogin, True, ","))
                            ' The batch returns either the new ID or a message; only a positive
                            ' value from FInteiro is written into the grid.
                            wPrefixo = FInteiro(FSqlExecuteScalar(aUpdIdFolha(1)))
                            If wPrefixo > 0 Then DvwRepasse("ID folha", wRowIndex).Value = wPrefixo
                        Else
                            FMsg("Motorista sem NIT", MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
            ElseIf DvwRepasse.SelectedRows.Count = 1 Then
                wMatricula = FInteiro(DvwRepasse("matr", wRowIndex).Value)
                aCorridasDoMotorista(1) = String.Format(aCorridasDoMotorista(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlData(wDataDe, ","), FSqlData(wDataAte, ","), FSqlNumeric(wMatricula, ",", True))
                FDvwFill(Me, DvwCorridas, aCorridasDoMotorista)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExportarLancamentosBtn_Click(sender As Object, e As EventArgs) Handles ExportarLancamentosBtn.Click
        Dim NIT As Long
        Dim wPrefixo As Integer
        Dim wSemNitIdFolha As Integer = 0
        Try
            FFrmWait(Me)
            ExportarLancamentosBtn.Enabled = False
            ' StreamWriter(path) creates the month file named by the search, or overwrites it if
            ' it exists.
            swRepasse = New System.IO.StreamWriter(wRepassesTxt)
            ' Numbering continues from the previous month's stored counter; the search enabled
            ' this button only when this month's counter was 0.
            wLancamento = wLancamentoAnterior
            ' With no selection, every row is selected and exported.
            If DvwRepasse.SelectedRows.Count = 0 Then FDvwSelectAll(DvwRepasse)
            For Each wLinhaSelecionada In DvwRepasse.SelectedRows
                NIT = FInteiro(DvwRepasse("NIT", wLinhaSelecionada.Index).Value)
                wPrefixo = FInteiro(DvwRepasse("ID folha", wLinhaSelecionada.Index).Value)
                ' Rows without a NIT or an ID folha get no record and use no number; they are
                ' counted and reported after the file is closed.
                If NIT > 0 And wPrefixo > 0 Then
                    wLancamento += 1
                    wVrBruto = Fdecimal(DvwRepasse("bruto", wLinhaSelecionada.Index).Value)
                    ' Taxes come from the fixed field rates, not from the grid's SQL columns; only
                    ' bruto, dep and vr.IRRF are read from the grid. Example: bruto 1000.00 gives
                    ' ISS 0.00, base INSS 200.00, SEST 3.00, SENAT 2.00, INSS 40.00 and base IR
                    ' 600.00.
                    wVrIss = Math.Round(wVrBruto * wPorcIss, 2)
                    wVrBaseInss = Math.Round(wVrBruto * wPcBaseInss, 2)
                    wVrSest = Math.Round(wVrBruto * wPorcSest, 2)
                    wVrSenat = Math.Round(wVrBruto * wPorcSenat, 2)
                    wVrInss = Math.Round(wVrBruto * wPorcInss, 2)
                    wVrBaseIr = Math.Round(wVrBruto * wPcBaseIr, 2)
                    wDepIr = FInteiro(DvwRepasse("dep", wLinhaSelecionada.Index).Value)
                    wVrIrrf = Fdecimal(DvwRepasse("vr.IRRF", wLinhaSelecionada.Index).Value)
                    ' Fixed-width record: company code (7), ID folha (10), yyyyMM, a 100-character
                    ' description and the launch number (10). Amounts follow as whole cents via
                    ' Int(x*100), so 1000.00 becomes 100000 padded to the width given in each
                    ' F_StrZero call. The record ends with the payment date as yyyyMMdd,
                    ' dependents (3) and IRRF (8).
                    wRegRpa = F_StrZero(wCodigoEmpresa, 7) & F_StrZero(FInteiro(DvwRepasse("ID folha", wLinhaSelecionada.Index).Value), 10) & wAnoMes & "TRANSPORTE DE PASSAGEIROS".PadRight(100) & F_StrZero(wLancamento, 10) & F_StrZero(Int(wVrBruto * 100), 11) & F_StrZero(Int(wPorcIss * 100), 5) & F_StrZero(Int(wVrIss * 100), 11) & F_StrZero(wVenctoIss, 8) &
                             F_StrZero(Int(wVrBaseInss * 100), 11) & F_StrZero(Int(wVrSest * 100), 8) & F_StrZero(Int(wVrSenat * 100), 8) & F_StrZero(Int(wVrInss * 100), 8) & F_StrZero(Int(wVrPensao * 100), 11) & F_StrZero(Int(wVrDesc * 100), 11) & F_StrZero(Int(wVrProv * 100), 11) & WDataPagamento & F_StrZero(Int(wVrBaseIr * 100), 11) & F_StrZero(wDepIr, 3) & F_StrZero(Int(wVrIrrf * 100), 8)
                    swRepasse.WriteLine(wRegRpa)
                Else
                    wSemNitIdFolha += 1
                End If
            Next
            swRepasse.Flush()
            swRepasse.Close()
            ' Stores the last number used as this month's counter. The next search then blocks
            ' another export of this month, and the following month continues from this number. If
            ' no row qualified, the stored value equals the previous month's counter.
            FOcrUpdate(wChaveAnoMes, wLancamento)
            wFileInfo = New System.IO.FileInfo(wRepassesTxt)
            If wSemNitIdFolha > 0 Then FMsg(String.Format("{0} não gravado(s) (sem NIT ou ID folha)", wSemNitIdFolha), MessageBoxIcon.Exclamation)
            StatusTxt.Text = String.Format("{0}", wFileInfo.FullName)
            FMsg("Arquivo gerado: " & wFileInfo.Name, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        FFrmDefault(Me, False)
    End Sub

    Private Sub DvwNaoFaturadas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwNaoFaturadas.CellDoubleClick
        ' Only a double-click on the top-left corner cell, where both indexes are negative,
        ' reprints the list.
        If e.ColumnIndex < 0 And e.RowIndex < 0 Then
            FDvwNaoFaturadas()
        End If
    End Sub

    Private Sub FDvwNaoFaturadas()
        Try
            FDvwImpressao(Me, DvwNaoFaturadas, aNaoFaturadas, New String() {}, 1024, 0, "R", False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwCorridas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwCorridas.CellDoubleClick
        If e.ColumnIndex < 0 And e.RowIndex < 0 Then
            FDvwCorridas()
        End If
    End Sub

    Private Sub FDvwCorridas()
        Try
            ' Prints the ride list, passing matr, empresa with the label Total, and vr.corrida as
            ' the report column specs.
            FDvwImpressao(Me, DvwCorridas, aCorridas, New String() {"matr║True", "empresa|Total", "vr.corrida"}, 1024, 0, "R", False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Dim wMatricula As Integer
        Dim wPrefixo As Integer
        Dim wVrIrrfPagar As Decimal
        Dim wVrIrrfDev As Decimal
        Dim wSelect As String
        ' Per-driver transaction that posts the IRRF settlement. An amount to pay becomes one
        ' TB_LDP entry: history 118, deposit 0, status @Liberado. An amount to return creates a
        ' TB_DPT deposit, reads its identity with scope_identity, and attaches two TB_LDP entries
        ' of that amount to it: history 128 with @Liberado and history 206 with @Pago. Zero
        ' amounts insert nothing. The batch returns an empty string on commit, or a message after
        ' rollback.
        Dim aSql() As String = {"begin try{0}" &
                                "  begin tran{0}" &
                                "    declare @Empresa      int={1}{0}" &
                                "            @Matricula    int={2}{0}" &
                                "            @Prefixo      int={3}{0}" &
                                "            @DataRepasse  date={4}{0}" &
                                "            @H118         smallint=118,{0}" &
                                "            @N118         varchar(100)='IRRF a pagar',{0}" &
                                "            @IrrfPagar    numeric(12,2)={5}{0}" &
                                "            @H128         smallint=128,{0}" &
                                "            @N128         varchar(100)='Devolução de IRRF',{0}" &
                                "            @IrrfDevolver numeric(12,2)={6}{0}" &
                                "            @H206         smallint=206,{0}" &
                                "            @N206         varchar(100)='Repasse ao motorista/pg.manutenção',{0}" &
                                "            @Deposito     int,{0}" &
                                "            @Unidade      tinyint=1,{0}" &
                                "            @EmAberto     tinyint=1,{0}" &
                                "            @Lancado      tinyint=1,{0}" &
                                "            @CtaConta     int=1,{0}" &
                                "            @Liberado     tinyint=2,{0}" &
                                "            @Pago         tinyint=7,{0}" &
                                "            @AlteradoPor  varchar(50)={7}{0}" &
                                "            @AlteradoEm   datetime=SysDateTime(){0}{0}" &
                                "    if @IrrfPagar>0.00{0}" &
                                "       insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
                                "                      LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                                "              values (0, @DataRepasse, @IrrfPagar, @H118, @N118, @CtaConta, @Matricula, @Prefixo,{0}" &
                                "                      @AlteradoPor, @AlteradoEm, @AlteradoPor, @AlteradoEm, @Liberado, @Empresa){0}{0}" &
                                "    if @IrrfDevolver>0.00{0}" &
                                "       begin{0}" &
                                "         insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptDtVencimento, DptDthrAlt, DptUsuarioAlt, DptEmpresa, DptLancado){0}" &
                                "                values (@Unidade, @DataRepasse, @Matricula, @Prefixo, @EmAberto, @DataRepasse, @AlteradoEm, @AlteradoPor, @Empresa, @Lancado){0}" &
                                "         select @Deposito=scope_identity(){0}" &
                                "         insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
                                "                        LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                                "                values (@Deposito, @DataRepasse, @IrrfDevolver, @H128, @N128, @CtaConta, @Matricula, @Prefixo,{0}" &
                                "                        @AlteradoPor, @AlteradoEm, @AlteradoPor, @AlteradoEm, @Liberado, @Empresa){0}{0}" &
                                "         insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
                                "                        LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
                                "                values (@Deposito, @DataRepasse, @IrrfDevolver, @H206, @N206, @CtaConta, @Matricula, @Prefixo,{0}" &
                                "                        @AlteradoPor, @AlteradoEm, @AlteradoPor, @AlteradoEm, @Pago, @Empresa){0}{0}" &
                                "       end{0}" &
                                "  commit tran{0}" &
                                "  select ''{0}" &
                                "end try{0}" &
                                "begin catch{0}" &
                                "  rollback tran{0}" &
                                "  select 'Não foi possível gravar as informações'{0}" &
                                "end catch", "---"}
        Try
            ' A prior run shows up as TB_LDP entries dated the month's last day whose
            ' LdpLancadoPor starts with "A/", the prefix this routine adds to the login below.
            ' "set dateformat dmy" makes the dd/MM/yyyy literal parse day first.
            wSelect = String.Format("set dateformat dmy select count(1) from TB_LDP where LdpData='{0}' and LdpLancadoPor like 'A/%'", Format(wDataAte, "dd/MM/yyyy"))
            wQtLancamentosFechamento = FInteiro(FSqlExecuteScalar(wSelect))
            If wQtLancamentosFechamento > 0 Then
                FMsg(String.Format("Já foram gravadas informações de {0}", Format(wDataAte, "MM/yyyy")), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            DvwCorridas.Visible = False
            If FYesNo(String.Format("Gravar lançamentos de IRRF devolver/pagar de {0} ?", Format(wDataAte, "MM/yyyy")), MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' The form stays disabled through the loop and is re-enabled after the Try block, even
            ' when an error stops the loop.
            Enabled = False
            ' With no selection, every row is recorded.
            If DvwRepasse.SelectedRows.Count = 0 Then FDvwSelectAll(DvwRepasse)
            For Each wLinhaSelecionada In DvwRepasse.SelectedRows
                wMatricula = FInteiro(DvwRepasse("matr", wLinhaSelecionada.Index).Value)
                wPrefixo = FInteiro(DvwRepasse("pref", wLinhaSelecionada.Index).Value)
                wVrIrrfPagar = FDecimal(DvwRepasse("IRRF pag", wLinhaSelecionada.Index).Value)
                wVrIrrfDev = FDecimal(DvwRepasse("IRRF dev", wLinhaSelecionada.Index).Value)
                FTxtTextoCor(StatusTxt, String.Format("Processando {0}/{1} - prefixo {2}", wLinhaSelecionada.Index + 1, DvwRepasse.Rows.Count, Format(wPrefixo, "#000")), Color.Yellow, True)
                ' @DataRepasse in the batch receives wDataAte, the last day of the month, which is
                ' the same date the duplicate check above looks for.
                aSql(1) = String.Format(aSql(0), vbNewLine, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlNumeric(wPrefixo, ",", True), FSqlData(wDataAte.Date, ","), FSqlNumeric(wVrIrrfPagar, ",", True), FSqlNumeric(wVrIrrfDev, ",", True), FSqlStr("A/" & wpLogin, True, ","))
                wStatus = FTexto(FSqlExecuteScalar(aSql(1)), 0)
                ' A failing driver rolls back only its own entries and the loop goes on. A partial
                ' run therefore leaves the other drivers posted, and the check above then blocks
                ' any rerun of the month.
                FSemErrosAlertas(wStatus, "")
            Next
            FTxtTextoCor(StatusTxt, "Término da gravação", Color.LightGreen, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        Enabled = True
        Cursor = Cursors.Default
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Try
            ' A locked selector means a company is open. The first press, or Esc since this is the
            ' CancelButton, unlocks it and selects index 0, whose change handler clears the grids
            ' and fields; a second press closes the form.
            If EmpresaCbx.Enabled = False Then
                EmpresaCbx.Enabled = True
                EmpresaCbx.SelectedIndex = 0
            Else
                Close()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMPGPI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with the FFrmLoadWLS call in the load handler.
        FFrmSaveWLS(Me, "")
    End Sub
End Class
