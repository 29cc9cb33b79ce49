''' <summary>
''' Imports ride records from a pipe-delimited provider file into TB_CRF, after checking them
''' against a pasted reimbursement report. VerificarBtn_Click checks the pasted report against a
''' configured template. It then fills DvwResumo with one row per client and DvwTotais with one row
''' per reimbursement. FCorridasTotais, or FCorridasExtratos in statement mode, reads the file
''' opened by IndicouArquivoWappa, checks each ride and decides what to do with it.
''' ProcessarAtualizacaoDeCorridas sends every grid row through the CrfInsertUpdate batch and then
''' moves the file to a Processados subfolder. The steps share the sr stream, wFileInfo, the
''' ProcessarCorridas flag and the per-day difference lists, so a file must be read before
''' ProcessarBtn is enabled.
''' </summary>
Public Class FRMCRFI7
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Dim sr As System.IO.StreamReader

    'variaveis de controle do usuário
    Dim wImportarCorridasAPartirDe As DateTime
    ''' <summary>
    ''' The current contract is written on every new or updated record. The SQL update also accepts
    ''' records still on the previous contract.
    ''' </summary>
    Dim wContratoAnterior, wContratoAtual As Integer
    Dim wPerfilWappa, iPerfilWappa As Integer
    ''' <summary>
    ''' Setting in the form "d1,d2,...|p1,p2,...". Its two halves are split into the parallel arrays
    ''' aDatasWappa and aPerfisWappa, so date i pairs with profile i.
    ''' </summary>
    Dim wDatasPerfisWappa As String
    Dim aDatasWappa(), aPerfisWappa() As String
    Dim wDataInicial As DateTime

    Dim wEstabelecimento As String
    Dim wUsuario As String
    ''' <summary>
    ''' Template of the first 18 lines of the pasted report. Load fills in the placeholders and
    ''' splits it into aCabecalhoTotais, one element per expected line.
    ''' </summary>
    Dim wCabecalhoTotais As String
    Dim aCabecalhoTotais() As String
    Dim wPeriodoDe As DateTime
    Dim wPeriodoAte As DateTime
    ''' <summary>
    ''' Set just before SairBtn makes TotaisTxt editable again, so the TextChanged that follows does
    ''' not lock the box. The handler clears the flag after each event.
    ''' </summary>
    Dim LimpandoTotaisTxt As Boolean
    ''' <summary>
    ''' Number of rows that got error text in the most recent file pass.
    ''' </summary>
    Dim wQtErros As Integer
    Dim cCRF As CRF
    ''' <summary>
    ''' Indexed by day of the month. Each list is refilled with 32 zeros per verification, so slots
    ''' 1 to 31 are used directly and slot 0 is ignored.
    ''' </summary>
    Dim lVrDepositadoAMenor As New List(Of Decimal)
    Dim lVrDepositadoAMaior As New List(Of Decimal)
    Dim wVrDepositadoAMenor As Decimal
    Dim wVrDepositadoAMaior As Decimal
    Dim PodeImportarCorridasWappa As Boolean 'permite importação de corridas Wappa
    ''' <summary>
    ''' Starts True for each file pass. Only the blocking checks set it to False, and ProcessarBtn
    ''' stays disabled until it is True again.
    ''' </summary>
    Dim ProcessarCorridas As Boolean
    ''' <summary>
    ''' Remembers which DvwTotais row the current file belongs to, so processing can mark that row
    ''' "proc".
    ''' </summary>
    Dim iDvwTotaisAtual As Integer

    'variaveis para atualizar o banco de dados
    Dim wPrestador As Integer = 1
    Dim wTipoQru As Short
    Dim wQru As Integer
    Dim wEmitente As Integer = 4
    Dim wTipoBol As Short = 1
    Dim wDataHora As DateTime
    Dim wSituacao As Short
    Dim wFormaPagto As Short
    Dim wInsertUpdate As String
    ''' <summary>
    ''' Each wCrf* field holds one SQL literal produced by FSqlNumeric/FSqlStr/FSqlData/FSqlHora
    ''' with a trailing comma. The declare list in CrfInsertUpdate has no commas after its
    ''' placeholders, so the literals must supply them.
    ''' </summary>
    Dim wCrfPrestador As String
    Dim wCrfTipoQru As String
    Dim wCrfQru As String
    Dim wCrfIdSolicitacao As String
    Dim wCrfEmitente As String
    Dim wCrfTipoBol As String
    Dim wCrfBoleto As String
    Dim wCrfData As String
    Dim wCrfInicio As String
    Dim wCrfTermino As String
    Dim wCrfVrCorrida As String
    Dim wCrfKmTotal As String
    Dim wCrfIdWappa As String
    Dim wCrfContrato As String
    Dim wCrfCc As String
    Dim wCrfExtra1 As String
    Dim wCrfUsuario As String
    Dim wCrfOrigem As String
    Dim wCrfDestino As String
    Dim wCrfSituacao As String
    Dim wCrfFormaPagto As String
    Dim wCrfVrQruOrigem As String
    Dim wCrfPrefixoQru As String
    Dim wCrfContratoAnterior As String
    Dim wCrfPerfilWappa As String
    Dim wCrfDataInicial As String
    ''' <summary>
    ''' File chosen in IndicouArquivoWappa. It is kept so that processing can move that same file
    ''' into Processados.
    ''' </summary>
    Dim wFileInfo As System.IO.FileInfo
    Dim wStatus As String
    Dim wIntervalo As Integer = 5
    Dim wSelect As String
    Dim wWhere As String
    ''' <summary>
    ''' Per-ride T-SQL batch: {0} is a line break and {1} to {26} are the wCrf* literals. It reads
    ''' any existing TB_CRF row for prestador/tipo/qru together with its TB_MTR unit. For a new row
    ''' without a unit, it takes the first TB_MTR row with the same ID. It inserts new rows, and
    ''' updates existing rows only when they are on the current or previous contract and in situação
    ''' 2, 3 or 4. It returns an empty text, a contract-change notice, or, after a rollback, a
    ''' failure message.
    ''' </summary>
    Dim CrfInsertUpdate As String = {"begin try{0}" &
        "    begin tran{0}" &
        "        declare @Prestador     int           = {1}{0}" &
        "                @TipoQru       tinyint       = {2}{0}" &
        "                @Qru           int           = {3}{0}" &
        "                @IdSolicitacao int           = {4}{0}" &
        "                @Emitente      int           = {5}{0}" &
        "                @TipoBol       tinyint       = {6}{0}" &
        "                @Boleto        bigint        = {7}{0}" &
        "                @Data          date          = {8}{0}" &
        "                @Inicio        time(0)       = {9}{0}" &
        "                @Termino       time(0)       = {10}{0}" &
        "                @VrCorrida     numeric(12,2) = {11}{0}" &
        "                @KmTotal       int           = {12}{0}" &
        "                @IdWappa       int           = {13}{0}" &
        "                @Contrato      int           = {14}{0}" &
        "                @Cc            varchar(25)   = {15}{0}" &
        "                @Extra1        varchar(100)  = {16}{0}" &
        "                @Usuario       varchar(60)   = {17}{0}" &
        "                @Origem        varchar(80)   = {18}{0}" &
        "                @Destino       varchar(80)   = {19}{0}" &
        "                @Situacao      tinyint       = {20}{0}" &
        "                @FormaPagto    tinyint       = {21}{0}" &
        "                @VrQruOrigem   numeric(12,2) = {22}{0}" &
        "                @PrefixoQru    varchar(255)  = {23}{0}" &
        "                @ContratoAnt   int           = {24}{0}" &
        "                @PerfilWappa   int           = {25}{0}" &
        "                @DataInicial   date          = {26}{0}" &
        "                @ExisteCrf     char(1)       = 'N',{0}" &
        "                @CrfSituacao   tinyint,{0}" &
        "                @CrfVrCorrida  numeric(12,2),{0}" &
        "                @CrfContrato   int,{0}" &
        "                @CrfDeposito   int,{0}" &
        "                @CrfFatura     int,{0}" &
        "                @CrfRepasse    int,{0}" &
        "                @CrfPerfil     int,{0}" &
        "                @MtrEmpresa    tinyint,{0}" &
        "                @MtrPrefixo    int,{0}" &
        "                @MtrMatricula  int,{0}" &
        "                @NovoContrato  int,{0}" &
        "                @NovoPrefixo   int,{0}" &
        "                @NovoVrCorrida numeric(12,2){0}{0}" &
        "        select  @ExisteCrf='S', @CrfSituacao=CrfSituacao, @CrfVrCorrida=CrfVrCorrida, @MtrEmpresa=CrfEmpresa, @IdWappa=isnull(convert(int, CrfPrefixo), @IdWappa), @MtrMatricula=CrfUnidade,{0}" &
        "                @CrfContrato=CrfContrato, @CrfDeposito=CrfDeposito, @CrfFatura=CrfFatura, @CrfRepasse=CrfRepasse, @MtrEmpresa=MtrEmpresa, @MtrMatricula=MtrMatricula,{0}" &
        "                @MtrPrefixo=isnull(MtrPrefixo, MtrExPrefixo) from TB_CRF{0}" &
        "                left join TB_MTR on MtrMatricula=CrfUnidade{0}" &
        "                where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}{0}" &
        "        if @ExisteCrf='N' and isnull(@MtrMatricula,0)=0 and @IdWappa>0{0}" &
        "           select  top 1 @MtrEmpresa=MtrEmpresa, @MtrPrefixo=isnull(MtrPrefixo, MtrExPrefixo), @MtrMatricula=MtrMatricula from TB_MTR{0}" &
        "                   where MtrIdWappa=@IdWappa{0}" &
        "                   order by isnull(MtrDesligamento,'2100-12-31'), isnull(MtrAdmissao,'2000-01-01'), MtrMatricula{0}{0}" &
        "     /* if isnull(@MtrMatricula,0)=0 and @IdWappa<=9999{0}" &
        "           select  top 1 @MtrEmpresa=MtrEmpresa, @MtrMatricula=MtrMatricula from TB_MTR{0}" &
        "                   where isnull(MtrPrefixo, MtrExPrefixo)=@IdWappa and @Data between dateadd(day, -31, isnull(MtrAdmissao,'2000-01-01')) and isnull(MtrDesligamento,'2100-12-31'){0}" &
        "                   order by isnull(MtrDesligamento,'2100-12-31'), isnull(MtrAdmissao,'2000-01-01'), MtrMatricula*/{0}{0}" &
        "        set @CrfSituacao  = isnull(@CrfSituacao,2){0}" &
        "        set @NovoPrefixo  = case when isnull(@MtrPrefixo,0)=0 then null else @MtrPrefixo end{0}" &
        "        set @NovoVrCorrida= case when @CrfSituacao<=2 and isnull(@CrfDeposito,0)=0 and isnull(@CrfFatura,0)=0 and isnull(@CrfRepasse,0)=0 then @VrCorrida else @CrfVrCorrida end{0}" &
        "        set @NovoContrato = case when @ExisteCrf='N' or @VrCorrida=@CrfVrCorrida then @Contrato else @CrfContrato end{0}" &
        "        set @CrfPerfil    = case when @ExisteCrf='N' and @Data>=@DataInicial then @PerfilWappa else null end{0}{0}" &
        "        if @ExisteCrf='N'{0}" &
        "            insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfIdSolicitacao, CrfEmitente, CrfTipoBol, CrfBoleto, CrfData, CrfInicio, CrfTermino, CrfVrCorrida, CrfKmTotal, CrfPrefixo,{0}" &
        "                           CrfContrato, CrfCc, CrfExtra1, CrfUsuario, CrfOrigem, CrfDestino, CrfSituacao, CrfFormaPagto, CrfVrQruOrigem, CrfPrefixoQru, CrfEmpresa, CrfUnidade, CrfPerfil){0}" &
        "                   values (@Prestador, @TipoQru, @Qru, @IdSolicitacao, @Emitente, @TipoBol, @Boleto, @Data, @Inicio, @Termino, @VrCorrida, @KmTotal, @NovoPrefixo,{0}" &
        "                           @Contrato, @Cc, @Extra1, @Usuario, @Origem, @Destino, @Situacao, @FormaPagto, @VrQruOrigem, @PrefixoQru, @MtrEmpresa, @MtrMatricula, @CrfPerfil){0}{0}" &
        "        if @ExisteCrf='S' and @CrfContrato in (@Contrato, @ContratoAnt) and @CrfSituacao in (2,3,4){0}" &
        "           update  TB_CRF set CrfIdSolicitacao=@IdSolicitacao, CrfEmitente=@Emitente, CrfTipoBol=@TipoBol, CrfBoleto=@Boleto, CrfData=@Data, CrfInicio=@Inicio, CrfTermino=@Termino,{0}" &
        "                          CrfVrCorrida=@NovoVrCorrida, CrfKmTotal=@KmTotal, CrfPrefixo=@NovoPrefixo, CrfContrato=@NovoContrato, CrfCc=@Cc, CrfExtra1=@Extra1, CrfUsuario=@Usuario,{0}" &
        "                          CrfOrigem=@Origem, CrfDestino=@Destino, CrfVrQruOrigem=@VrQruOrigem, CrfPrefixoQru=@PrefixoQru, CrfEmpresa=@MtrEmpresa, CrfUnidade=@MtrMatricula{0}" &
        "                          where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}{0}" &
        "        select case when @ExisteCrf='S' and @CrfContrato not in (@Contrato, @ContratoAnt) then 'A QRU '+ltrim(str(@Qru))+' teve o contrato alterado' else '' end{0}" &
        "        commit tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "    rollback tran{0}" &
        "    select 'Não foi possível atualizar a corrida número '+ltrim(str(@Qru)){0}" &
        "end catch{0}"}(0)
    ''' <summary>
    ''' These values go into DvwCorridas.Tag to record what filled the grid. ProcessarBtn_Click acts
    ''' only on the first two, and SairBtn_Click looks for the third.
    ''' </summary>
    Dim cCorridasTagTotais As String = "Corridas/Totais"
    Dim cCorridasTagExtratos As String = "Corridas/Extratos"
    Dim cCorridasTagDiferencas As String = "Corridas/Diferenças"
    ''' <summary>
    ''' Field positions of a 13-field ride line. When the obs text itself contains pipes,
    ''' Recebimento and Estorno shift right by Count - 13, and the extra fields are folded into obs.
    ''' </summary>
    Enum EDadosDaCorrida
        DataHora
        Operacao
        Solicitacao
        Nome
        Valor
        Empresa
        IdWappa
        Origem
        Destino
        Km
        Obs
        Recebimento
        Estorno
    End Enum 'registro das linhas de extratos
    ''' <summary>
    ''' Field positions of a per-client line in the pasted report, after tabs have become pipes.
    ''' Such a line must have exactly 12 fields.
    ''' </summary>
    Enum EDadosDoReembolso
        Empresa
        VrBruto
        VrDesconto
        VrTaxa
        VrLiquido
        VrSolicitado
        TxAntecipacao
        VrAntecipado
        VrRecebido
        VrRepasse
        Obs
        Transacoes
    End Enum
    ''' <summary>
    ''' Leading texts of the recebimento field. A provision leads to the " (previsão)" suffix on
    ''' CrfCc, which aPendentes and aSetPrevisao match with LIKE.
    ''' </summary>
    Dim cProvisao As String = "à Receber. Provisão:"
    Dim cRecebidoEm As String = "Recebido em"

    ''' <summary>
    ''' Element 0 is a query template that Diferencas formats into element 1. It lists contract-55
    ''' rows whose deposited value differs from the paid value, largest difference first. The array
    ''' also carries cCorridasTagDiferencas.
    ''' </summary>
    Dim aSelectDif() As String = {"select CrfQru[operação], CrfIdSolicitacao[solicitação], CrfData[data], CrfCc[pago em], CrfVrQruOrigem[vr.pago], CrfVrCorrida[vr.depositado],{0}" &
       "       (CrfVrCorrida-CrfVrQruOrigem)[vr.dif], CrfDeposito[RD], CrfPRefixoQru[pref wappa], CrfPrefixo[pref dep], convert(date, CrfDtHrDeposito)[dep em] from TB_CRF{0}" &
       "       where CrfContrato=55 and CrfVrCorrida<>CrfVrQruOrigem order by [vr.dif] desc{0}", "---", "I|I|D|TC|V|V|V|I|TD|I║#000|D", "Nenhuma corrida encontrada", cCorridasTagDiferencas, "True"}
    ''' <summary>
    ''' Column definitions for FDvwCreate. The code reads and writes cells by these column names, so
    ''' renaming a column breaks the .Item lookups.
    ''' </summary>
    Dim aDvwTotais() As String = {"data|data|C|D", "status|status|E|T", "vr.operações(I)|vr.operações(I)|D|V", "vr.operações(A)|vr.operações(A)|D|V", "vr.diferença|vr.diferença|D|V",
                                  "vr.bruto|vr.bruto|D|V", "vr.desconto|vr.desconto|D|V", "vr.taxa|vr.taxa|D|V"}
    Dim aDvwResumo() As String = {"dt.reembolso|dt.reembolso|C|D", "empresa|empresa|E|T", "vr.bruto|vr.bruto|D|V", "vr.desconto|vr.desconto|D|V", "vr.taxa|vr.taxa|D|V",
                                  "vr.líquido|vr.líquido|D|V", "vr.solicitado|vr.solicitado|D|V", "tx.antecipação|tx.antecipação|D|V", "vr.antecipado|vr.antecipado|D|V",
                                  "vr.recebido|vr.recebido|D|V", "vr.repasse|vr.repasse|D|V", "obs|obs|E|T", "transações|transações|E|T"}
    ''' <summary>
    ''' Grid that shows the parsed rides. Processing reads its cells back by name, so these columns
    ''' are the only channel between the reading pass and the database update.
    ''' </summary>
    Dim aDvwCorridas() As String = {"linha|linha|D|I", "erro|erro|E|T", "operação|operação|D|I", "recebido em|recebido em|C|D", "ID Wappa|ID Wappa|D|I", "prefixo|prefixo|D|T",
                                    "matr|matr|D|T", "valor|valor|D|V", "pref dep|pref dep|D|I", "valor dep|valor dep|D|V", "RD|RD|D|I", "ação|ação|C|T", "solicitação|solicitação|D|I",
                                    "data/hora|data/hora|C|DH", "nome|nome|E|T", "empresa|empresa|E|T", "origem|origem|E|T", "destino|destino|E|T", "km|km|D|I", "obs|obs|E|T",
                                    "recebimento|recebimento|E|T", "estorno|estorno|E|T", "pagador|pagador|E|T"}
    ''' <summary>
    ''' The first line of a file must equal this text exactly, or IndicouArquivoWappa rejects the
    ''' file.
    ''' </summary>
    Dim wCabecalhoCorridas As String = "DATA DA VENDA|Nº OP|Nº SOLICITACAO|NOME|VALOR(R$)|EMPRESA|TÁXI|ORIGEM:|DESTINO:|KM PERCORRIDO:|OBSERVAÇÃO:|RECEBIMENTO:|ESTORNO"

    ''' <summary>
    ''' wCorridaMemorizada holds a line that was read ahead while joining a broken record. That line
    ''' starts the next record and is consumed on the next loop turn.
    ''' </summary>
    Dim wCorridaAtual As String
    Dim aCorridaAtual() As String
    Dim wCorridaMemorizada As String
    Dim aCorridaMemorizada() As String

    'pagamentos pendentes

    Dim aPendentes() As String = {"set dateformat dmy{0}select convert(date, substring(CrfCc,1,10))[data], CrfQru[qru], CrfPrefixo[pref], CrfDeposito[rd], CrfVrCorrida[valor] from TB_CRF {0}" &
       "       where CrfContrato=5555 and CrfCc like '% (previsão)'{1}{0}" &
       "       order by [data], [pref], [qru]", "---", "D|I|I║#000|I|V", "Nenhuma corrida no período indicado", "Tag"}

    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub FRMCRFI7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reads the configuration, prepares the grids and read-only boxes, and leaves
        ' Verificar/Processar disabled until the user pastes a report.
        Try
            ' First day of the current month: today minus (Day - 1) days, so the 17th becomes the
            ' 1st.
            PendentesDePkr.Value = Now.Date.AddDays(-Now.Date.Day + 1)
            sr = Nothing

            'permite ordenar e copiar células
            FDvwBotaoDireitoMouse(DvwPendentes)

            'recebe as configurações
            wImportarCorridasAPartirDe = FStringDefault(FTexto(FOcrSelect("FRMCRFI7-importar corridas a partir de dd/mm/aaaa"), 0), "31/12/2099")
            wCabecalhoTotais = FTexto(FOcrSelect("FRMCRFI7-cabeçalho totais"), 0)
            wEstabelecimento = FTexto(FOcrSelect("FRMCRFI7-estabelecimento"), 0)
            wTipoQru = FInteiro(FOcrSelect("FRMCRFI7-tipo de QRU"))
            wUsuario = FTexto(FOcrSelect("FRMCRFI7-usuário"), 0)
            wContratoAnterior = FInteiro(FOcrSelect("FRMCRFI7-contrato anterior"))
            wContratoAtual = FInteiro(FOcrSelect("FRMCRFI7-contrato atual"))
            wDatasPerfisWappa = FTexto(FOcrSelect("FRMCRFI7-Datas e perfis Wappa"), 0)

            ' Without the "|" separator there is no date/profile pair, so the form warns the user
            ' and closes instead of failing later during processing.
            If wDatasPerfisWappa.Contains("|") Then
                aDatasWappa = wDatasPerfisWappa.Split("|")(0).Split(",")
                aPerfisWappa = wDatasPerfisWappa.Split("|")(1).Split(",")
            Else
                FMsg("Datas e perfis das taxas não configurados", MessageBoxIcon.Exclamation)
                Close()
                Exit Sub
            End If

            ' Implicit text-to-date conversion: a text that is not a date throws here, and the
            ' outer Catch reports it.
            wDataInicial = FTexto(FOcrSelect("FRMCRFI7-Data inicial"), 0)

            ' Placeholders in the template are filled in, and "[CrLf]" becomes ║ before the split.
            ' Element i then corresponds to pasted line i + 1.
            aCabecalhoTotais = wCabecalhoTotais.Replace("[usuário]", wUsuario).Replace("[estabelecimento]", wEstabelecimento).Replace("[data]", Format(Now.Date, "d/M/yyyy")).Replace("[CrLf]", "║").Split("║")
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwTotais)
            FDvwBotaoDireitoMouse(DvwCorridas)
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            FTxtReadOnly({VrDepositadoAMenorTxt, VrDepositadoAMaiorTxt}, True, False, True, True, True)
            FTxtTextoCor(VrDepositadoAMenorTxt, "", Color.LightGreen, True)
            FTxtTextoCor(VrDepositadoAMaiorTxt, "", Color.LightGreen, True)

            ' Without this permission ProcessarBtn is never enabled, although verification still
            ' runs.
            PodeImportarCorridasWappa = FPermissaoPara("FRMCRFI7-pode importar corridas Wappa")

            ErrosTxt.Visible = False
            VerificarBtn.Enabled = False
            ProcessarBtn.Enabled = False
            LimpandoTotaisTxt = False

            ' The form runs as an MDI child and cannot shrink below its designed size. Escape
            ' triggers SairBtn.
            MdiParent = My.Forms.MDIPrincipal
            MinimumSize = Size
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
            TotaisTxt.Focus()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds an error message separated by a blank line. The box is set up through FTxtReadOnly only
    ''' while it is hidden.
    ''' </summary>
    Private Sub Erro(wErro As String)
        If Not ErrosTxt.Visible Then FTxtReadOnly(ErrosTxt, True, True, True, True, True)
        ErrosTxt.Text += vbCrLf & vbCrLf & wErro
    End Sub

    Private Sub PendentesDeLbl_Click(sender As Object, e As EventArgs) Handles PendentesDeLbl.Click
        PendentesDePkr.Visible = Not PendentesDePkr.Visible
    End Sub

    Private Sub PendentesAteLbl_Click(sender As Object, e As EventArgs) Handles PendentesAteLbl.Click
        PendentesAtePkr.Visible = Not PendentesAtePkr.Visible
    End Sub

    Private Sub PendentesDePkr_ValueChanged(sender As Object, e As EventArgs) Handles PendentesDePkr.ValueChanged
        ' Sets the end date to the last day of the start month. Example: a start on the 15th goes
        ' to the 1st, plus one month, minus one day, which gives the 28th to 31st.
        PendentesAtePkr.Value = PendentesDePkr.Value.AddDays(-PendentesDePkr.Value.Day + 1).AddMonths(1).AddDays(-1)
    End Sub

    Private Sub PendentesBtn_Click(sender As Object, e As EventArgs) Handles PendentesBtn.Click
        Try
            aPendentes(4) = FStrPeriodo("Wappa-Pagamentos pendentes", PendentesDePkr, PendentesAtePkr)

            ' The date order is checked only when both pickers are visible, since the labels
            ' toggle their visibility.
            If PendentesDePkr.Visible And PendentesAtePkr.Visible And PendentesAtePkr.Value.Date < PendentesDePkr.Value.Date Then
                FMsg("Data final anterior à data inicial", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Element 1 receives the executable query: a line break for {0}, and the period filter
            ' on the date taken from CrfCc for {1}.
            aPendentes(1) = String.Format(aPendentes(0), vbCrLf, FPkrPeriodo("convert(date, substring(CrfCc,1,10))", PendentesDePkr, PendentesAtePkr, True, False))

            ' The other action buttons are hidden while pending payments are shown. SairBtn_Click
            ' brings them back.
            If FDvwFill(Me, DvwPendentes, aPendentes) Then
                ExtratosBtn.Visible = False
                VerificarBtn.Visible = False
                ProcessarBtn.Visible = False
                DiferencasBtn.Visible = False
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwPendentes_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPendentes.CellDoubleClick
        Try
            ' Both indexes are negative only for the top-left header cell. That click prints the
            ' list with a total over valor.
            If e.ColumnIndex < 0 And e.RowIndex < 0 Then
                FDvwImpressao(Me, DvwPendentes, aPendentes, {"data║False", "pref|TOTAL", "valor"}, 1024, 77, "R", False)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExtratosBtn_Click(sender As Object, e As EventArgs) Handles ExtratosBtn.Click
        Try
            TotaisLbl.Visible = False
            ' Statement mode skips the pasted report entirely. The totals and error boxes are
            ' reset, and every grid is cleared before the file is read.
            FTxtReadOnly({TotaisTxt, ErrosTxt}, False, True, True, False, True)

            FDvwClear(DvwResumo)
            FDvwClear(DvwTotais)
            FDvwClear(DvwCorridas)
            VerificarBtn.Enabled = False
            ProcessarBtn.Enabled = False
            FCorridasExtratos()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Statement-mode reading pass. Each record is joined if it was broken across lines, then
    ''' validated field by field. Error-free records are looked up as CRF records and given an
    ''' action, and missing prefixes are filled in from TB_MTR. Unlike FCorridasTotais, it accepts
    ''' provision receipts and does not tie rides to a totals date.
    ''' </summary>
    Private Sub FCorridasExtratos()
        Dim iDvwCorridas As Integer
        Dim wDataRecebido As DateTime
        Dim wValor As Decimal = 0
        Dim wObs As String = ""
        Dim wRecebimento As String = ""
        Dim wDataRecebimento As DateTime = Nothing
        Dim wPagador As String = ""
        Dim wEstorno As String = ""
        Dim wErr As String
        Dim wTotalOperacao As Decimal = 0
        Dim wTotalAtualizados As Decimal = 0
        Dim wTotalDiferenca As Decimal = 0
        Dim EncontrouSeparador As Boolean = False
        Dim LinhaQuebrada As Boolean = False
        Dim aReg() As String
        ' Counts rides whose ID found no TB_MTR row when the prefix was missing. They are reported
        ' once after the loop.
        Dim iQtRgTbMtr As Integer = 0

        Try
            wDataRecebimento = Nothing
            ' Leaves the method when the user cancels. On success sr is open just past the header
            ' line.
            If Not IndicouArquivoWappa() Then Exit Sub

            VrDepositadoAMenorTxt.Text = ""
            VrDepositadoAMaiorTxt.Text = ""
            FDvwCreate(DvwCorridas, aDvwCorridas, True, "")
            DvwCorridas.Tag = Nothing
            DvwTotais.Enabled = False
            ErrosTxt.Visible = False
            ProcessarCorridas = True
            wErr = ""
            wQtErros = 0
            FFrmWait(Me)

            ' Also loops while a read-ahead line is pending, so the last record found while
            ' joining is processed even after the stream has ended.
            Do While (Not sr.EndOfStream) Or EncontrouSeparador
                wCorridaAtual = ""
                wValor = 0
                wObs = ""
                wRecebimento = ""
                wEstorno = ""
                wDataRecebimento = Nothing
                wPagador = ""

                ' Uses the read-ahead line when the previous record stopped at it; otherwise reads
                ' a fresh line.
                wCorridaAtual = If(EncontrouSeparador, wCorridaMemorizada, sr.ReadLine)
                aCorridaAtual = wCorridaAtual.Split("|")
                LinhaQuebrada = False
                EncontrouSeparador = False
                wCorridaMemorizada = ""
                iDvwCorridas = DvwCorridas.Rows.Count
                DvwCorridas.Rows.Add()
                DvwCorridas.Tag = cCorridasTagExtratos

                'verifica se tem menos de 13 colunas considerando que o vr.Corrida é número decimal
                If aCorridaAtual.Count < 13 Then
                    ' The record is short, probably because a field contained a line break.
                    ' Following lines are appended with "|" until a line whose first two fields
                    ' parse as a date and an unsigned integer, which is the start of the next
                    ' record and is kept for the next turn.
                    EncontrouSeparador = True
                    Do While Not sr.EndOfStream
                        wCorridaMemorizada = sr.ReadLine
                        aCorridaMemorizada = wCorridaMemorizada.Split("|")
                        If aCorridaMemorizada.Count >= 2 Then
                            Dim wDataHora As DateTime = #1/1/2000#
                            Dim wOperacao_ As UInteger = 0
                            If DateTime.TryParse(aCorridaMemorizada(0), wDataHora) And UInteger.TryParse(aCorridaMemorizada(1), wOperacao_) Then
                                LinhaQuebrada = True
                                Exit Do
                            End If
                        End If
                        ' Each appended line adds a field. For example, 8 fields plus a 6-field
                        ' continuation give 13, and the extra pieces end up in obs.
                        wCorridaAtual += "|" & wCorridaMemorizada
                    Loop
                    ' A record is pending only if the inner loop stopped at a new record. If the
                    ' stream ended first, nothing is carried over.
                    EncontrouSeparador = LinhaQuebrada
                    aCorridaAtual = wCorridaAtual.Split("|")
                End If

                wErr = ""
                ' Still fewer than 13 fields after joining: the record cannot be mapped, and
                ' processing is blocked.
                If aCorridaAtual.Count < 13 Then
                    wErr = "dados incompletos"
                    ProcessarCorridas = False
                End If

                ' Record count plus 2, to account for the header line. It counts records, so after
                ' a joined record it no longer matches the physical line in the file.
                DvwCorridas.Item("linha", iDvwCorridas).Value = iDvwCorridas + 2

                Try
                    If aCorridaAtual.Count >= 0 Then
                        If DateTime.TryParse(aCorridaAtual(EDadosDaCorrida.DataHora), wDataRecebido) Then
                            DvwCorridas.Item("data/hora", iDvwCorridas).Value = wDataRecebido
                            ' This warning becomes error text but does not clear
                            ' ProcessarCorridas, so processing can still be enabled.
                            If wDataRecebido < wImportarCorridasAPartirDe Then wErr += If(wErr = "", "", " | ") & "corrida anterior ao início previsto"
                        Else
                            wErr += If(wErr = "", "", " | ") & "data/hora com erro"
                        End If
                    End If

                    If aCorridaAtual.Count >= 1 Then DvwCorridas.Item("operação", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Operacao)
                    If aCorridaAtual.Count >= 2 Then DvwCorridas.Item("solicitação", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Solicitacao)
                    If aCorridaAtual.Count >= 3 Then DvwCorridas.Item("nome", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Nome)
                    If aCorridaAtual.Count >= 4 Then Decimal.TryParse(aCorridaAtual(EDadosDaCorrida.Valor), wValor)
                    If aCorridaAtual.Count >= 5 Then DvwCorridas.Item("empresa", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Empresa)
                    If aCorridaAtual.Count >= 6 Then DvwCorridas.Item("ID Wappa", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.IdWappa)
                    If aCorridaAtual.Count >= 7 Then DvwCorridas.Item("origem", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Origem)
                    If aCorridaAtual.Count >= 8 Then DvwCorridas.Item("destino", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Destino)
                    If aCorridaAtual.Count >= 9 Then DvwCorridas.Item("km", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Km)

                    If aCorridaAtual.Count >= 13 Then
                        ' Folds the extra fields into obs. Example: with 14 fields, j runs from 10
                        ' to 11, Recebimento is read at 12 and Estorno at 13.
                        For j As Integer = EDadosDaCorrida.Obs To EDadosDaCorrida.Obs + (aCorridaAtual.Count - 13)
                            wObs += If(wObs = "", "", " | ") & aCorridaAtual(j)
                        Next
                        wRecebimento = aCorridaAtual(EDadosDaCorrida.Recebimento + (aCorridaAtual.Count - 13))
                        wEstorno = aCorridaAtual(EDadosDaCorrida.Estorno + (aCorridaAtual.Count - 13))
                    End If

                    ' A value that is zero or fails to parse leaves wValor at 0 and blocks
                    ' processing.
                    If wValor = 0 Then
                        wErr += If(wErr = "", "", " | ") & "valor incorreto"
                        ProcessarCorridas = False
                    End If

                    ' Estorno must be exactly "S" or "N". Recebimento is accepted in two shapes,
                    ' each checked by the separator position and a minimum length.
                    If {"S", "N"}.Contains(wEstorno) Then
                        If wRecebimento.StartsWith(cProvisao) And wRecebimento.IndexOf(" - Empresa pagadora: ") = 29 And wRecebimento.Length >= 51 Then
                            ' Provision form: the payer starts at character 50 and is trimmed.
                            ' With no real receipt date, the ride's own date/time stands in as the
                            ' receipt date.
                            wPagador = wRecebimento.Substring(50).Trim
                            wDataRecebimento = wDataRecebido
                        ElseIf wRecebimento.StartsWith(cRecebidoEm) And wRecebimento.IndexOf(" - Empresa pagadora: ") = 22 And wRecebimento.Length >= 43 Then
                            ' Paid form: "Recebido em " is 12 characters, so the 10-character date
                            ' is at 12 to 21 and the separator begins at 22. The payer follows the
                            ' separator and is trimmed.
                            wPagador = wRecebimento.Substring(42).Trim
                            If Not DateTime.TryParse(wRecebimento.Substring(12, 10), wDataRecebimento) Then
                                wErr += If(wErr = "", "", " | ") & "data recebimento incorreta"
                                ProcessarCorridas = False
                            End If
                        Else
                            wErr += If(wErr = "", "", " | ") & "operação com erro"
                            ProcessarCorridas = False
                        End If
                    Else
                        wErr += If(wErr = "", "", " | ") & "operação não prevista"
                        ProcessarCorridas = False
                    End If

                    DvwCorridas.Item("valor", iDvwCorridas).Value = wValor
                    DvwCorridas.Item("obs", iDvwCorridas).Value = wObs
                    DvwCorridas.Item("recebido em", iDvwCorridas).Value = wDataRecebimento
                    DvwCorridas.Item("recebimento", iDvwCorridas).Value = wRecebimento
                    DvwCorridas.Item("estorno", iDvwCorridas).Value = wEstorno
                    DvwCorridas.Item("pagador", iDvwCorridas).Value = wPagador

                    ' Only rows with no error so far are looked up. CRF loads the record by
                    ' prestador, tipo and qru; Lido means the record already exists.
                    If wErr = "" Then
                        wQru = FInteiro(DvwCorridas.Item("operação", iDvwCorridas).Value)
                        cCRF = New CRF(wPrestador, wTipoQru, wQru)

                        If cCRF.StatusLeitura = EStatusLeitura.Lido Then
                            ' An existing record is updated only on contracts 55 or 5555 with one
                            ' of the two payment forms. A value mismatch or a contract/form
                            ' mismatch adds error text but leaves ProcessarCorridas unchanged.
                            If {55, 5555}.Contains(cCRF.Contrato) And {ECrfFormaPagto.Wappa, ECrfFormaPagto.BoletoEletronico}.Contains(cCRF.FormaPagto) Then
                                'define o prefixo
                                DvwCorridas.Item("prefixo", iDvwCorridas).Value = FValorZ(cCRF.Prefixo, 4, 0)
                                'define a matrícula da unidade gestora do serviço
                                DvwCorridas.Item("matr", iDvwCorridas).Value = FValorZ(cCRF.Unidade, 6, 0)
                                DvwCorridas.Item("pref dep", iDvwCorridas).Value = cCRF.Prefixo
                                DvwCorridas.Item("valor dep", iDvwCorridas).Value = cCRF.VrCorrida
                                DvwCorridas.Item("RD", iDvwCorridas).Value = cCRF.Deposito
                                If wValor <> cCRF.VrCorrida Then wErr += If(wErr = "", "", " | ") & "dep.c/outro valor"
                                DvwCorridas.Item("ação", iDvwCorridas).Value = "2-atualizar"
                            Else
                                wErr += If(wErr = "", "", " | ") & "contrato/forma pagto divergente"
                                DvwCorridas.Item("ação", iDvwCorridas).Value = "4-não processar"
                            End If
                        Else
                            ' There is no existing record, so the insert branch of CrfInsertUpdate
                            ' will create it.
                            DvwCorridas.Item("ação", iDvwCorridas).Value = "3-importar"
                        End If
                    End If

                    'corrige o prefixo e a matrícula da unidade gestora do serviço caso esteja faltando
                    If FInteiro(DvwCorridas.Item("prefixo", iDvwCorridas).Value) = 0 Then
                        ' Fills a missing prefix from TB_MTR by ID, taking the first row by
                        ' MtrSituacao. The scalar comes back as "prefix|matr".
                        wSelect = String.Format("select top 1 ltrim(str(MtrPrefixo,6,0))+'|'+ltrim(str(MtrMatricula,6,0)) from TB_MTR where MtrIdWappa={0} order by MtrSituacao",
                                                FInteiro(DvwCorridas.Item("ID Wappa", iDvwCorridas).Value))
                        aReg = FTexto(FSqlExecuteScalar(wSelect), 0).Split("|")
                        ' When the query returns no text, the split leaves a single element, and
                        ' the ride is counted as an unknown ID.
                        If aReg.Count > 1 Then
                            DvwCorridas.Item("prefixo", iDvwCorridas).Value = FValorZ(CDec(aReg(0)), 4, 0)
                            DvwCorridas.Item("matr", iDvwCorridas).Value = FValorZ(CDec(aReg(1)), 6, 0)
                        Else
                            iQtRgTbMtr += 1
                        End If
                    End If

                    ' Any error text overrides the earlier action, so "1-com erro" sorts first in
                    ' the ação column.
                    If wErr <> "" Then DvwCorridas.Item("ação", iDvwCorridas).Value = "1-com erro"
                    DvwCorridas.Item("erro", iDvwCorridas).Value = wErr
                    wTotalAtualizados += wValor
                    If wErr <> "" Then wQtErros += 1
                Catch ex As Exception
                    ' An unexpected failure on one row is counted and blocks processing, but the
                    ' loop goes on with the next record.
                    wErr += If(wErr = "", "", " | ") & String.Format("Linha {0}: {1}", iDvwCorridas + 2, Err.Description)
                    ProcessarCorridas = False
                    wQtErros += 1
                End Try

                FTxtTextoCor(StatusTxt, "Processando " & iDvwCorridas, SystemColors.Control, True)
            Loop

            If iQtRgTbMtr > 0 Then FMsg(String.Format("{0} corrida(s) com ID inexistente no JalviRen", iQtRgTbMtr), MessageBoxIcon.Exclamation)

            If wQtErros = 0 Then
                FTxtTextoCor(StatusTxt, "Nenhum erro encontrado", Color.LightGreen, True)
            Else
                FTxtTextoCor(StatusTxt, "Erro(s) encontrado(s)", Color.Yellow, True)
            End If

            DvwCorridas.Columns("erro").Width = 100
            DvwCorridas.Columns("ação").Width = 60

            ' The reader is closed here, so every later pass must reopen the file through
            ' IndicouArquivoWappa.
            sr.Close()
            sr.Dispose()
            FFrmDefault(Me, False)

            ' Processing needs both a clean blocking-check result and the permission read at load.
            ProcessarBtn.Enabled = ProcessarCorridas And PodeImportarCorridasWappa
            DiferencasBtn.Enabled = False

        Catch ex As Exception
            If sr IsNot Nothing Then sr.Dispose()
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the report text, such as a paste, locks the box read-only and enables
    ''' Verificar as the Enter-key action.
    ''' </summary>
    Private Sub TotaisTxt_TextChanged(sender As Object, e As EventArgs) Handles TotaisTxt.TextChanged
        Try
            If Not LimpandoTotaisTxt Then
                DvwCorridas.Visible = False
                FTxtReadOnly(TotaisTxt, True, False, True, True, True)
                VrDepositadoAMenorTxt.Text = ""
                VrDepositadoAMaiorTxt.Text = ""
                VerificarBtn.Enabled = True
                AcceptButton = VerificarBtn
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Cleared after every event, so the flag suppresses a single TextChanged.
        LimpandoTotaisTxt = False
    End Sub

    ''' <summary>
    ''' Checks the pasted report: it needs at least 24 lines, and its first 18 lines must match the
    ''' template. The reimbursement blocks are then parsed. Client rows are summed into DvwResumo,
    ''' and each block gets a DvwTotais row, compared with the sum of its client rows. Any
    ''' divergence is written to ErrosTxt. When there is a single block, the method goes straight on
    ''' to read the ride file for it.
    ''' </summary>
    Private Sub VerificarBtn_Click(sender As Object, e As EventArgs) Handles VerificarBtn.Click
        Dim aTotais As New List(Of String)
        Dim wDataHora As DateTime
        Dim iCabecalho As Integer

        Dim wVrTotal As Decimal = 0
        Dim aDadosDoReembolso() As String
        Dim wDataReembolso As DateTime = Nothing
        Dim wVrBruto As Decimal = 0
        Dim wVrDesconto As Decimal = 0
        Dim wVrTaxa As Decimal = 0
        Dim wVrLiquido As Decimal = 0
        Dim aResumoPorCliente() As String
        Dim wEmpresa As String
        Dim wVrBruto2 As Decimal
        Dim wVrDesconto2 As Decimal
        Dim wVrTaxa2 As Decimal
        Dim wVrLiquido2 As Decimal
        Dim wVrSolicitado As Decimal
        Dim wTxaAntecipacao As Decimal
        Dim wVrAntecipado As Decimal
        Dim wVrRecebido As Decimal
        Dim wVrRepasse As Decimal
        Dim wObs As String
        Dim wTransacoes As String
        Dim iDvwResumo As Integer
        Dim wVrBrutoMeu As Decimal = 0
        Dim wVrDescontoMeu As Decimal = 0
        Dim wVrTaxaMeu As Decimal = 0
        Dim wVrLiquidoMeu As Decimal = 0
        Dim wVrSolicitadoMeu As Decimal = 0
        Dim wTxAntecipacaoMeu As Decimal = 0
        Dim wVrAntecipadoMeu As Decimal = 0
        Dim wVrRecebidoMeu As Decimal = 0
        Dim wVrRepasseMeu As Decimal = 0
        Dim wVrBrutoTotais As Decimal = 0
        Dim wVrDescontoTotais As Decimal = 0
        Dim wVrTaxaTotais As Decimal = 0
        Dim wVrLiquidoTotais As Decimal = 0
        Dim wVrSolicitadoTotais As Decimal = 0
        Dim wTxAntecipacaoTotais As Decimal = 0
        Dim wVrAntecipadoTotais As Decimal = 0
        Dim wVrRecebidoTotais As Decimal = 0
        Dim wVrRepasseTotais As Decimal = 0

        Try
            VerificarBtn.Enabled = False
            ProcessarBtn.Enabled = False
            If TotaisTxt.Text = "" Then Exit Sub  'nada a verificar

            ' Tabs become "|" and line breaks become ║ before the split. A table row pasted from a
            ' browser thus becomes one element with pipe-separated cells.
            aTotais.AddRange(TotaisTxt.Text.Replace(vbTab, "|").Replace(vbCrLf, "║").Split("║"))

            If aTotais.Count < 24 Then
                Erro("O conteúdo está incorreto por ter menos de 24 linhas")
                Exit Sub
            End If

            For i = 0 To 17 'verificar o texto do cabeçalho dos dados, a data e o número de acessos
                iCabecalho = aCabecalhoTotais(i).IndexOf("#")

                If i = 3 Then
                    'linha 4: data e nº de acessos
                    If Not aTotais(i).StartsWith("Data: ") Or Not aTotais(i).Contains(" - Nº acessos:") Then
                        Erro("Linha com erro: " & i + 1)
                        Exit Sub
                    End If
                    ' The date text starts after "Data: ", which is 6 characters long.
                    If Not DateTime.TryParse(aTotais(i).Substring(6, aTotais(i).LastIndexOf("/") - 1), wDataHora) Then
                        Erro("Linha com erro: " & i + 1)
                        Exit Sub
                    End If
                    ' Non-Master users may only verify a report taken today.
                    If Not Master And Not wDataHora = Now.Date Then
                        Erro("Só são aceitas consultas de HOJE. Esta foi realizada em " & wDataHora.ToShortDateString)
                        Exit Sub
                    End If
                    'Linha 11: de
                ElseIf i = 10 Then
                    If Not DateTime.TryParse(aTotais(10), wPeriodoDe) Then
                        Erro("Data inicial do período com erro")
                        Exit Sub
                    End If
                    'Linha 14: até
                ElseIf i = 13 Then
                    If Not DateTime.TryParse(aTotais(13), wPeriodoAte) Then
                        Erro("Data final do período com erro")
                        Exit Sub
                    End If
                ElseIf iCabecalho >= 0 Then
                    If aTotais(i).Length < iCabecalho Then
                        Erro("Linha com erro: " & i + 1)
                        Exit Sub
                    End If
                    If aTotais(i).Substring(0, iCabecalho) <> aCabecalhoTotais(i).Substring(0, iCabecalho) Then
                        Erro("Linha com erro: " & i + 1)
                        Exit Sub
                    End If
                ElseIf aTotais(i).Trim <> aCabecalhoTotais(i).Trim Then
                    Erro("Linha com erro: " & i + 1)
                    Exit Sub
                End If
            Next

            TotaisLbl.Visible = False
            TotaisTxt.Visible = False
            FDvwCreate(DvwTotais, aDvwTotais, True, "")
            FDvwCreate(DvwResumo, aDvwResumo, True, "")
            FTxtReadOnly(ErrosTxt, True, True, True, False, True)
            ' Both lists are refilled with zeros for slots 0 to 31, so any FCorridasTotais results
            ' from an earlier report are discarded.
            lVrDepositadoAMenor.Clear()
            lVrDepositadoAMaior.Clear()
            lVrDepositadoAMenor.AddRange(New Decimal(31) {})
            lVrDepositadoAMaior.AddRange(New Decimal(31) {})
            DvwTotais.Columns("data").Width = 70

            For i = 18 To aTotais.Count - 1
                If aTotais(i).StartsWith("Valor total recebido: R$ ") Then
                    If Not Decimal.TryParse(aTotais(i).Replace("Valor total recebido: R$ ", ""), wVrTotal) Then
                        Erro("Valor total recebido com erro na linha " & i + 1)
                    End If
                    'Pronto
                    Exit For
                ElseIf aTotais(i).StartsWith("Reembolso realizado em: ") Then
                    'linhas com informações de um reembolso
                    If aTotais.Count >= i + 6 Then
                        ' A block header is accepted only with this fixed layout: the
                        ' establishment line, the summary title, the exact column header, and then
                        ' a client row.
                        If aTotais(i).Contains("||Valor bruto: R$ ") And aTotais(i).Contains("|Taxa WAPPA: R$ ") And aTotais(i + 1).Contains("Estabelecimento: " & wEstabelecimento) And
                            aTotais(i + 1).Contains("||Desconto: R$ ") And aTotais(i + 1).Contains("|Valor recebido: R$ ") And aTotais(i + 2) = "RESUMO POR CLIENTE:|Consultar" And
                            aTotais(i + 3) = "Empresa|Valor bruto|Desconto|Taxa WAPPA|Valor liquído|Valor Solicitado|Taxa de antecipação|Valor antecipado|Valor recebido|Repasse Motorista|OBS|Transações" And
                            aTotais(i + 4).EndsWith("Consultar") Then
                            aDadosDoReembolso = aTotais(i).Split("|")
                            DateTime.TryParse(aDadosDoReembolso(0).Replace("Reembolso realizado em: ", ""), wDataReembolso)
                            Decimal.TryParse(aDadosDoReembolso(2).Replace("Valor bruto: R$ ", ""), wVrBruto)
                            Decimal.TryParse(aDadosDoReembolso(3).Replace("Taxa WAPPA: R$ ", ""), wVrTaxa)
                            aDadosDoReembolso = aTotais(i + 1).Split("|")
                            Decimal.TryParse(aDadosDoReembolso(2).Replace("Desconto: R$ ", ""), wVrDesconto)
                            Decimal.TryParse(aDadosDoReembolso(3).Replace("Valor recebido: R$ ", ""), wVrLiquido)
                            ' After this step, vr.operações(I) = wVrBruto - wVrDesconto equals the
                            ' report's own gross figure. For example, gross 100 and discount 5
                            ' give wVrBruto 105 and operações(I) 100.
                            wVrBruto += wVrDesconto
                            ' Skips three lines; with the loop increment, the next turn lands on
                            ' the first client row at i + 4.
                            i += 3
                        Else
                            Erro("(A) Informações incompletas a partir da linha " & i + 1)
                            Exit Sub
                        End If
                    Else
                        Erro("(B) Informações incompletas a partir da linha " & i + 1)
                        Exit Sub
                    End If
                ElseIf aTotais(i).EndsWith("Consultar") Then
                    'uma linha de totais por cliente
                    aResumoPorCliente = aTotais(i).Split("|")
                    ' A client row must have exactly 12 fields, matching EDadosDoReembolso.
                    ' Missing "R$ " prefixes are tolerated, and values that fail to parse count as
                    ' 0.
                    If aResumoPorCliente.Count = 12 Then
                        wEmpresa = aResumoPorCliente(EDadosDoReembolso.Empresa)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrBruto).Replace("R$ ", ""), wVrBruto2)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrDesconto).Replace("R$ ", ""), wVrDesconto2)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrTaxa).Replace("R$ ", ""), wVrTaxa2)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrLiquido).Replace("R$ ", ""), wVrLiquido2)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrSolicitado).Replace("R$ ", ""), wVrSolicitado)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.TxAntecipacao).Replace("R$ ", ""), wTxaAntecipacao)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrAntecipado).Replace("R$ ", ""), wVrAntecipado)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrRecebido).Replace("R$ ", ""), wVrRecebido)
                        Decimal.TryParse(aResumoPorCliente(EDadosDoReembolso.VrRepasse).Replace("R$ ", ""), wVrRepasse)
                        wObs = aResumoPorCliente(EDadosDoReembolso.Obs)
                        wTransacoes = aResumoPorCliente(EDadosDoReembolso.Transacoes)
                        iDvwResumo = DvwResumo.RowCount
                        DvwResumo.Rows.Add()
                        DvwResumo.Item("dt.reembolso", iDvwResumo).Value = wDataReembolso
                        DvwResumo.Item("empresa", iDvwResumo).Value = wEmpresa
                        DvwResumo.Item("vr.bruto", iDvwResumo).Value = wVrBruto2
                        DvwResumo.Item("vr.desconto", iDvwResumo).Value = wVrDesconto2
                        DvwResumo.Item("vr.taxa", iDvwResumo).Value = wVrTaxa2
                        DvwResumo.Item("vr.líquido", iDvwResumo).Value = wVrLiquido2
                        DvwResumo.Item("vr.solicitado", iDvwResumo).Value = wVrSolicitado
                        DvwResumo.Item("tx.antecipação", iDvwResumo).Value = wTxaAntecipacao
                        DvwResumo.Item("vr.antecipado", iDvwResumo).Value = wVrAntecipado
                        DvwResumo.Item("vr.recebido", iDvwResumo).Value = wVrRecebido
                        DvwResumo.Item("vr.repasse", iDvwResumo).Value = wVrRepasse
                        DvwResumo.Item("obs", iDvwResumo).Value = wObs
                        DvwResumo.Item("transações", iDvwResumo).Value = wTransacoes
                        'totalizando
                        wVrBrutoMeu += wVrBruto2
                        wVrDescontoMeu += wVrDesconto2
                        wVrTaxaMeu += wVrTaxa2
                        wVrLiquidoMeu += wVrLiquido2
                        wVrSolicitadoMeu += wVrSolicitado
                        wTxAntecipacaoMeu += wTxaAntecipacao
                        wVrAntecipadoMeu += wVrAntecipado
                        wVrRecebidoMeu += wVrRecebido
                        wVrRepasseMeu += wVrRepasse
                        ' The block ends when the next line is another block header or the grand
                        ' total. Only then is its totals row added and the block compared.
                        If aTotais(i + 1).StartsWith("Reembolso realizado em: ") Or aTotais(i + 1).StartsWith("Valor total recebido: ") Then
                            'totais dos clientes, ao final do reembolso
                            Dim iTotais As Integer = DvwTotais.Rows.Count
                            DvwTotais.Rows.Add()
                            DvwTotais.Item("data", iTotais).Value = wDataReembolso.ToShortDateString
                            DvwTotais.Item("status", iTotais).Value = ""
                            ' The file-side columns (A) and the difference start at zero and are
                            ' filled in later by FCorridasTotais for this row.
                            DvwTotais.Item("vr.operações(I)", iTotais).Value = wVrBruto - wVrDesconto
                            DvwTotais.Item("vr.operações(A)", iTotais).Value = 0.0
                            DvwTotais.Item("vr.diferença", iTotais).Value = 0.0
                            DvwTotais.Item("vr.bruto", iTotais).Value = wVrBruto
                            DvwTotais.Item("vr.desconto", iTotais).Value = wVrDesconto
                            DvwTotais.Item("vr.taxa", iTotais).Value = wVrTaxa
                            ' Compared after rounding to 2 decimals. The block's gross, discount
                            ' and fee are checked against the client sums, and the block's
                            ' received value against the summed client receipts.
                            If Not Math.Round(wVrBruto, 2) = Math.Round(wVrBrutoMeu, 2) Or
                            Not Math.Round(wVrDesconto, 2) = Math.Round(wVrDescontoMeu, 2) Or
                            Not Math.Round(wVrTaxa, 2) = Math.Round(wVrTaxaMeu, 2) Or
                            Not Math.Round(wVrLiquido, 2) = Math.Round(wVrRecebidoMeu, 2) Then
                                If Not ErrosTxt.Visible Then ErrosTxt.Text = "Divergências encontradas: informado - acumulado = diferença" & vbCrLf
                                ErrosTxt.Visible = True
                                ErrosTxt.Text += String.Format(
                                        "{0}{0}Bruto {1}: {2} - {3} = {4}{0}Desconto......: {5} - {6} = {7}{0}Taxa..........: {8} - {9} = {10}{0}Recebido......: {11} - {12} = {13}{0}",
                                        vbCrLf, Format(wDataReembolso, "dd/MM/yy"), FdecimalMask(wVrBruto, False, False, 10), FdecimalMask(wVrBrutoMeu, False, False, 10), FdecimalMask(wVrBruto - wVrBrutoMeu, False, False, 10),
                                        FdecimalMask(wVrDesconto, False, False, 10), FdecimalMask(wVrDescontoMeu, False, False, 10), FdecimalMask(wVrDesconto - wVrDescontoMeu, False, False, 10), FdecimalMask(wVrTaxa, False, False, 10),
                                        FdecimalMask(wVrTaxaMeu, False, False, 10), FdecimalMask(wVrTaxa - wVrTaxaMeu, False, False, 10), FdecimalMask(wVrLiquido, False, False, 10), FdecimalMask(wVrRecebidoMeu, False, False, 10), FdecimalMask(wVrLiquido - wVrRecebidoMeu, False, False, 10))
                            End If
                            ' The block sums go into the report totals and then reset. Assigning
                            ' Nothing to a Decimal sets it to 0.
                            wVrBrutoTotais += wVrBrutoMeu
                            wVrDescontoTotais += wVrDescontoMeu
                            wVrTaxaTotais += wVrTaxaMeu
                            wVrLiquidoTotais += wVrLiquidoMeu
                            wVrSolicitadoTotais += wVrSolicitadoMeu
                            wTxAntecipacaoTotais += wTxAntecipacaoMeu
                            wVrAntecipadoTotais += wVrAntecipadoMeu
                            wVrRecebidoTotais += wVrRecebidoMeu
                            wVrRepasseTotais += wVrRepasseMeu
                            wVrBrutoMeu = Nothing
                            wVrDescontoMeu = Nothing
                            wVrTaxaMeu = Nothing
                            wVrLiquidoMeu = Nothing
                            wVrSolicitadoMeu = Nothing
                            wTxAntecipacaoMeu = Nothing
                            wVrAntecipadoMeu = Nothing
                            wVrRecebidoMeu = Nothing
                            wVrRepasseMeu = Nothing
                        End If
                    Else
                        Erro("(C) Informações incompletas na linha " & i + 1)
                        Exit Sub
                    End If
                End If
            Next

            ' Without a "Valor total recebido" line, wVrTotal stays 0, so any receipts show up as
            ' a difference here.
            If Math.Round(wVrTotal, 2) <> Math.Round(wVrRecebidoTotais, 2) Then
                'diferença nos totais
                If Not ErrosTxt.Visible Then ErrosTxt.Text = "Divergências encontradas - informado vs acumulado # diferença" & vbCrLf
                ErrosTxt.Visible = True
                ErrosTxt.Text += String.Format("{0}Total recebido: {1} - {2} = {3}{0}", vbCrLf, FdecimalMask(wVrTotal, False, False, 10), FdecimalMask(wVrRecebidoTotais, False, False, 10), FdecimalMask(wVrTotal - wVrRecebidoTotais, False, False, 10))
            End If

            If ErrosTxt.Visible Then FMsg("VERIFIQUE: divergências/erros encontrados", MessageBoxIcon.Exclamation)

            ' With only one block, the method goes straight to the file. With several, the user
            ' picks a block by double-clicking its DvwTotais row.
            If DvwTotais.Rows.Count = 1 Then
                'apesar dos erros ele quer ver as corridas?
                If ErrosTxt.Visible Then
                    If FYesNo("Apesar dos erros quer verificar o arquivo TXT com as corridas?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
                End If

                FCorridasTotais(0)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwTotais_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwTotais.CellDoubleClick
        ' Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then
            FCorridasTotais(e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Repeats the file dialog until the user picks a usable file or cancels. A file in a folder
    ''' whose path contains "\Processados" is refused, and so is one without the .bmp extension or
    ''' the exact header line. It returns True with sr left open, and False on cancel or exception.
    ''' </summary>
    Private Function IndicouArquivoWappa() As Boolean
        Try
            ArquivoOfd.Title = "JalviRen - indique o arquivo com as informações das corridas"
            ArquivoOfd.DefaultExt = "*.bmp"
            ArquivoOfd.Filter = "Arquivos da Wappa|*.bmp"
            ArquivoOfd.CheckFileExists = True

            Do
                ArquivoOfd.FileName = ""
                Dim wOp As DialogResult = ArquivoOfd.ShowDialog

                If wOp <> DialogResult.OK Then
                    Return False
                Else
                    wFileInfo = New System.IO.FileInfo(ArquivoOfd.FileName)
                    ' Forward slashes are normalised first, so either separator style is caught.
                    ' This keeps already-processed files from being imported again.
                    If wFileInfo.DirectoryName.Replace("/", "\").Contains("\Processados") Then
                        FMsg("Não é permitido processar arquivos na pasta PROCESSADOS", MessageBoxIcon.Exclamation)
                    Else
                        If ArquivoOfd.FileName.ToLower.EndsWith(".bmp") Then
                            sr = New System.IO.StreamReader(ArquivoOfd.FileName)
                            ' Reading the first line both checks the header and moves the reader
                            ' to the first ride.
                            If sr.ReadLine() = wCabecalhoCorridas Then Exit Do
                            sr.Close()
                            sr.Dispose()
                        End If
                        FMsg("Arquivo incorreto ou danificado", MessageBoxIcon.Exclamation)
                    End If
                End If
            Loop
        Catch ex As Exception
            FMsg("ERRO: " & Err.Description, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reading pass tied to one DvwTotais row. Every ride must have a "Recebido em" receipt dated
    ''' on that row's date, so provision receipts are rejected. Deposit mismatches are summed per
    ''' day, and the file total, difference and status are written back into the row.
    ''' </summary>
    Private Sub FCorridasTotais(iDvwTotais As Integer)
        Dim wDataTotais As DateTime
        Dim iDvwCorridas As Integer
        Dim wValor As Decimal = 0
        Dim wObs As String = ""
        Dim wRecebimento As String = ""
        Dim wDataRecebimento As DateTime = Nothing
        Dim wPagador As String = ""
        Dim wEstorno As String = ""
        Dim wErr As String
        Dim wTotalOperacao As Decimal = 0
        Dim wTotalAtualizados As Decimal = 0
        Dim wTotalDiferenca As Decimal = 0
        Dim EncontrouSeparador As Boolean = False
        Dim LinhaQuebrada As Boolean = False

        Try
            iDvwTotaisAtual = iDvwTotais
            wDataRecebimento = Nothing
            If Not IndicouArquivoWappa() Then Exit Sub

            VrDepositadoAMenorTxt.Text = ""
            VrDepositadoAMaiorTxt.Text = ""
            ' The cell holds a short-date text and converts back to a date implicitly.
            wDataTotais = DvwTotais.Item("data", iDvwTotais).Value
            ' Only this day's slots are reset, so checking a day again replaces its sums and
            ' leaves the other days' sums alone.
            lVrDepositadoAMenor(wDataTotais.Day) = 0
            lVrDepositadoAMaior(wDataTotais.Day) = 0
            FDvwCreate(DvwCorridas, aDvwCorridas, True, "")
            DvwCorridas.Tag = Nothing
            DvwTotais.Enabled = False
            ErrosTxt.Visible = False
            ProcessarCorridas = True
            wErr = ""
            wQtErros = 0
            FFrmWait(Me)

            Do While (Not sr.EndOfStream) Or EncontrouSeparador
                wCorridaAtual = ""
                wValor = 0
                wObs = ""
                wRecebimento = ""
                wEstorno = ""
                wDataRecebimento = Nothing
                wPagador = ""

                wCorridaAtual = If(EncontrouSeparador, wCorridaMemorizada, sr.ReadLine)
                aCorridaAtual = wCorridaAtual.Split("|")
                LinhaQuebrada = False
                EncontrouSeparador = False
                wCorridaMemorizada = ""
                iDvwCorridas = DvwCorridas.Rows.Count
                DvwCorridas.Rows.Add()
                DvwCorridas.Tag = cCorridasTagTotais

                'verifica se tem menos de 13 colunas considerando que o vr.Corrida é número decimal
                If aCorridaAtual.Count < 13 Then
                    'linha quebrada
                    EncontrouSeparador = True
                    Do While Not sr.EndOfStream
                        wCorridaMemorizada = sr.ReadLine
                        aCorridaMemorizada = wCorridaMemorizada.Split("|")
                        If aCorridaMemorizada.Count >= 2 Then
                            Dim wDataHora As DateTime = #1/1/2000#
                            Dim wOperacao_ As UInteger = 0
                            If DateTime.TryParse(aCorridaMemorizada(0), wDataHora) And UInteger.TryParse(aCorridaMemorizada(1), wOperacao_) Then
                                LinhaQuebrada = True
                                Exit Do
                            End If
                        End If
                        wCorridaAtual += "|" & wCorridaMemorizada
                    Loop
                    EncontrouSeparador = LinhaQuebrada
                    aCorridaAtual = wCorridaAtual.Split("|")
                End If

                wErr = ""
                If aCorridaAtual.Count < 13 Then
                    wErr = "dados incompletos"
                    ProcessarCorridas = False
                End If

                DvwCorridas.Item("linha", iDvwCorridas).Value = iDvwCorridas + 2

                Try
                    ' Here the date/time is stored as raw text, without parsing and without the
                    ' start-date warning used in statement mode.
                    If aCorridaAtual.Count >= 0 Then DvwCorridas.Item("data/hora", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.DataHora)
                    If aCorridaAtual.Count >= 1 Then DvwCorridas.Item("operação", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Operacao)
                    If aCorridaAtual.Count >= 2 Then DvwCorridas.Item("solicitação", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Solicitacao)
                    If aCorridaAtual.Count >= 3 Then DvwCorridas.Item("nome", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Nome)
                    If aCorridaAtual.Count >= 4 Then Decimal.TryParse(aCorridaAtual(EDadosDaCorrida.Valor), wValor)
                    If aCorridaAtual.Count >= 5 Then DvwCorridas.Item("empresa", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Empresa)
                    If aCorridaAtual.Count >= 6 Then DvwCorridas.Item("ID Wappa", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.IdWappa)
                    If aCorridaAtual.Count >= 7 Then DvwCorridas.Item("origem", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Origem)
                    If aCorridaAtual.Count >= 8 Then DvwCorridas.Item("destino", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Destino)
                    If aCorridaAtual.Count >= 9 Then DvwCorridas.Item("km", iDvwCorridas).Value = aCorridaAtual(EDadosDaCorrida.Km)

                    If aCorridaAtual.Count >= 13 Then
                        For j As Integer = EDadosDaCorrida.Obs To EDadosDaCorrida.Obs + (aCorridaAtual.Count - 13)
                            wObs += If(wObs = "", "", " | ") & aCorridaAtual(j)
                        Next
                        wRecebimento = aCorridaAtual(EDadosDaCorrida.Recebimento + (aCorridaAtual.Count - 13))
                        wEstorno = aCorridaAtual(EDadosDaCorrida.Estorno + (aCorridaAtual.Count - 13))
                    End If

                    If wValor = 0 Then
                        wErr += If(wErr = "", "", " | ") & "valor incorreto"
                        ProcessarCorridas = False
                    End If

                    If {"S", "N"}.Contains(wEstorno) Then
                        If wRecebimento.StartsWith("Recebido em ") And wRecebimento.IndexOf(" - Empresa pagadora: ") = 22 And wRecebimento.Length >= 43 Then
                            ' A receipt date that fails to parse stays at Nothing, which is the
                            ' minimum date. It then fails the date comparison below and is
                            ' reported as another date.
                            DateTime.TryParse(wRecebimento.Substring(12, 10), wDataRecebimento)
                            wPagador = wRecebimento.Substring(42).Trim
                            'confere se é desta data
                            If wDataRecebimento <> wDataTotais Then
                                wErr += If(wErr = "", "", " | ") & "recebimento de outra data"
                                ProcessarCorridas = False
                            End If
                        Else
                            wErr += If(wErr = "", "", " | ") & "operação com erro"
                            ProcessarCorridas = False
                        End If
                    Else
                        wErr += If(wErr = "", "", " | ") & "operação não prevista"
                        ProcessarCorridas = False
                    End If

                    DvwCorridas.Item("valor", iDvwCorridas).Value = wValor
                    DvwCorridas.Item("obs", iDvwCorridas).Value = wObs
                    DvwCorridas.Item("recebido em", iDvwCorridas).Value = wDataRecebimento
                    DvwCorridas.Item("recebimento", iDvwCorridas).Value = wRecebimento
                    DvwCorridas.Item("estorno", iDvwCorridas).Value = wEstorno
                    DvwCorridas.Item("pagador", iDvwCorridas).Value = wPagador

                    If wErr = "" Then
                        wQru = FInteiro(DvwCorridas.Item("operação", iDvwCorridas).Value)
                        cCRF = New CRF(wPrestador, wTipoQru, wQru)

                        If cCRF.StatusLeitura = EStatusLeitura.Lido Then
                            If {55, 5555}.Contains(cCRF.Contrato) And {ECrfFormaPagto.Wappa, ECrfFormaPagto.BoletoEletronico}.Contains(cCRF.FormaPagto) Then
                                DvwCorridas.Item("pref dep", iDvwCorridas).Value = cCRF.Prefixo
                                DvwCorridas.Item("valor dep", iDvwCorridas).Value = cCRF.VrCorrida
                                DvwCorridas.Item("RD", iDvwCorridas).Value = cCRF.Deposito

                                If wValor <> cCRF.VrCorrida Then
                                    wErr += If(wErr = "", "", " | ") & "dep.c/outro valor"

                                    ' Example: file value 50.00 and deposited 45.00 add 5.00 to
                                    ' the underpaid list for this day; deposited 52.00 would add
                                    ' 2.00 to the overpaid list.
                                    If cCRF.VrCorrida < wValor Then lVrDepositadoAMenor(wDataTotais.Day) += wValor - cCRF.VrCorrida
                                    If cCRF.VrCorrida > wValor Then lVrDepositadoAMaior(wDataTotais.Day) += cCRF.VrCorrida - wValor
                                End If

                                DvwCorridas.Item("ação", iDvwCorridas).Value = "2-atualizar"
                            Else
                                wErr += If(wErr = "", "", " | ") & "contrato/forma pagto divergente"
                                DvwCorridas.Item("ação", iDvwCorridas).Value = "4-não processar"
                            End If
                        Else
                            DvwCorridas.Item("ação", iDvwCorridas).Value = "3-importar"
                        End If
                    End If

                    If wErr <> "" Then DvwCorridas.Item("ação", iDvwCorridas).Value = "1-com erro"
                    DvwCorridas.Item("erro", iDvwCorridas).Value = wErr
                    ' Every ride's value is added, including rows with errors, so the (A) column
                    ' reflects the whole file.
                    wTotalAtualizados += wValor
                    If wErr <> "" Then wQtErros += 1
                Catch ex As Exception
                    wErr += If(wErr = "", "", " | ") & String.Format("Linha {0}: {1}", iDvwCorridas + 2, Err.Description)
                    ProcessarCorridas = False
                    wQtErros += 1
                End Try

                FTxtTextoCor(StatusTxt, "Processando " & iDvwCorridas, SystemColors.Control, True)
            Loop

            If wQtErros = 0 Then
                FTxtTextoCor(StatusTxt, "Nenhum erro encontrado", Color.LightGreen, True)
            Else
                FTxtTextoCor(StatusTxt, "Erro(s) encontrado(s)", Color.Yellow, True)
            End If

            DvwCorridas.Columns("erro").Width = 100
            DvwCorridas.Columns("ação").Width = 60

            sr.Close()
            sr.Dispose()
            FFrmDefault(Me, False)

            wTotalOperacao = DvwTotais.Item("vr.operações(I)", iDvwTotais).Value
            ' Example: operações(I) 1200.00 against a file sum of 1185.50 gives a difference of
            ' 14.50 and the status "c/dif". With no error rows and a zero difference the status is
            ' "verif", and any error row gives "c/erro".
            wTotalDiferenca = wTotalOperacao - wTotalAtualizados
            DvwTotais.Item("vr.operações(A)", iDvwTotais).Value = wTotalAtualizados
            DvwTotais.Item("vr.diferença", iDvwTotais).Value = wTotalDiferenca
            DvwTotais.Item("status", iDvwTotais).Value = If(wQtErros = 0, If(wTotalDiferenca = 0, "verif", "c/dif"), "c/erro")
            FExibirDiferencas()
            ProcessarBtn.Enabled = ProcessarCorridas And PodeImportarCorridasWappa
            DiferencasBtn.Enabled = False
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Dispose()
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sums days 1 to 31 of both lists, so the boxes show every day checked since the last
    ''' verification, not only the current file.
    ''' </summary>
    Private Sub FExibirDiferencas()
        wVrDepositadoAMenor = 0
        wVrDepositadoAMaior = 0

        For i As Integer = 1 To 31
            wVrDepositadoAMenor += lVrDepositadoAMenor(i)
            wVrDepositadoAMaior += lVrDepositadoAMaior(i)
        Next

        FTxtTextoCor(VrDepositadoAMenorTxt, FdecimalMask(wVrDepositadoAMenor, False, True, 0), Color.LightGreen, True)
        FTxtTextoCor(VrDepositadoAMaiorTxt, FdecimalMask(wVrDepositadoAMaior, False, True, 0), Color.LightGreen, True)
    End Sub

    ''' <summary>
    ''' Runs only when the grid holds rows from one of the two file passes, not the differences
    ''' query.
    ''' </summary>
    Private Sub ProcessarBtn_Click(sender As Object, e As EventArgs) Handles ProcessarBtn.Click
        'inicia o processamento dos dados
        If DvwCorridas.Visible And DvwCorridas.Rows.Count > 0 And (New String() {cCorridasTagTotais, cCorridasTagExtratos}).Contains(Convert.ToString(DvwCorridas.Tag)) Then ProcessarAtualizacaoDeCorridas()
    End Sub

    ''' <summary>
    ''' Sends each DvwCorridas row, whatever its ação, through CrfInsertUpdate as its own
    ''' transaction and stops at the first failure. It then re-aligns situação 3/4 with the
    ''' provision suffix for the current contract, marks the totals row, and moves the file into
    ''' Processados.
    ''' </summary>
    Private Sub ProcessarAtualizacaoDeCorridas()
        Dim wCrf As String
        ' The ", city - state," suffix taken from the first company record. Origin and destination
        ' addresses are cut just before it.
        Dim [wEnd] As String = String.Format(", {0} - {1},", Publico.lEmpresaDados(1).Cidade, Publico.lEmpresaDados(1).Estado)
        Dim wOrigem, wDestino, wRecebimento As String
        Dim wAchouERRO As Boolean = False

        ' For the current contract, moves situação 4 rows without the " (previsão)" suffix to 3
        ' and situação 3 rows with it to 4. The status thus follows the CrfCc marker written
        ' below.
        Dim aSetPrevisao() As String = {"declare @Contrato int={1}{0}" &
"update TB_CRF set CrfSituacao=3 where CrfContrato=@Contrato and CrfSituacao=4 and CrfCc not like '% (previsão)'{0}" &
"update TB_CRF set CrfSituacao=4 where CrfContrato=@Contrato and CrfSituacao=3 and CrfCc     like '% (previsão)'{0}", "---"}


        Try
            VerificarBtn.Enabled = False
            ProcessarBtn.Enabled = False
            FFrmWait(Me)
            wSituacao = 2 'Faturada
            wFormaPagto = 8 'Wappa

            For i = 0 To DvwCorridas.RowCount - 1
                Try
                    FTxtTextoCor(StatusTxt, $"Processando {i + 1}/{DvwCorridas.RowCount}", SystemColors.Window, True)
                    wRecebimento = FTexto(DvwCorridas.Item("recebimento", i).Value, 0)
                    ' CrfCc is the receipt date text, plus " (previsão)" for a provision receipt.
                    ' The pending query and the status re-alignment both match on that suffix.
                    wCrf = FData(DvwCorridas.Item("recebido em", i).Value, False) & If(wRecebimento.StartsWith(cProvisao), " (previsão)", "")
                    wCrfPrestador = FSqlNumeric(wPrestador, ",", True)
                    wCrfTipoQru = FSqlNumeric(wTipoQru, ",", True)
                    wCrfQru = FSqlNumeric(FInteiro(DvwCorridas.Item("operação", i).Value), ",", True)
                    wCrfIdSolicitacao = FSqlNumeric(FInteiro(DvwCorridas.Item("solicitação", i).Value), ",", True)
                    wCrfEmitente = FSqlNumeric(wEmitente, ",", True)
                    wCrfTipoBol = FSqlNumeric(wTipoBol, ",", True)
                    ' The boleto number is the same literal as the QRU, and start and end times
                    ' both come from the single ride timestamp.
                    wCrfBoleto = wCrfQru
                    wDataHora = FDataHora(DvwCorridas.Item("data/hora", i).Value, False)
                    wCrfData = FSqlData(wDataHora, ",")
                    wCrfInicio = FSqlHora(wDataHora, ",")
                    wCrfTermino = FSqlHora(wDataHora, ",")
                    wCrfVrCorrida = FSqlNumeric(Fdecimal(DvwCorridas.Item("valor", i).Value), ",", True)
                    wCrfKmTotal = FSqlNumeric(FInteiro(DvwCorridas.Item("km", i).Value), ",", True)
                    wCrfIdWappa = FSqlNumeric(FInteiro(DvwCorridas.Item("ID Wappa", i).Value), ",", True)
                    wCrfContrato = FSqlNumeric(wContratoAtual, ",", True)
                    wCrfCc = FSqlStr(wCrf, True, ",")
                    wCrfExtra1 = FSqlStr(Format(wDataHora, "dd/MM/yyyy"), True, ",")
                    ' The name is adjusted and cut to 60 characters to fit the varchar(60)
                    ' parameter; the addresses below are cut to 80 for the same reason.
                    wCrfUsuario = FSqlStr(FTexto(FAjustarNome(FTexto(DvwCorridas.Item("nome", i).Value, 0), True), 60).Trim, True, ",")
                    wOrigem = FTexto(DvwCorridas.Item("origem", i).Value, 0)
                    If wOrigem.Contains([wEnd]) Then wOrigem = wOrigem.Substring(0, wOrigem.IndexOf([wEnd]))
                    wCrfOrigem = FSqlStr(FTexto(FAbreviarEndereco(wOrigem), 80).Trim, True, ",")
                    wDestino = FTexto(DvwCorridas.Item("destino", i).Value, 0)
                    If wDestino.Contains([wEnd]) Then wDestino = wDestino.Substring(0, wDestino.IndexOf([wEnd]))
                    wCrfDestino = FSqlStr(FTexto(FAbreviarEndereco(wDestino), 80).Trim, True, ",")
                    wCrfSituacao = FSqlNumeric(wSituacao, ",", True)
                    wCrfFormaPagto = FSqlNumeric(wFormaPagto, ",", True)
                    ' The file value is kept as VrQruOrigem even when the SQL keeps the stored
                    ' CrfVrCorrida. aSelectDif compares exactly these two.
                    wCrfVrQruOrigem = wCrfVrCorrida
                    wCrfPrefixoQru = FSqlNumeric(DvwCorridas.Item("ID Wappa", i).Value, ",", True)
                    wCrfContratoAnterior = FSqlNumeric(wContratoAnterior, ",", True)

                    'define o perfil a ser utilizado para definição do valor da taxa Wappa
                    wPerfilWappa = 0
                    ' Scans from the last configured date back to the first and takes the first
                    ' date on or before the ride. With dates d1 < d2 and profiles p1, p2, a ride
                    ' between them gets p1, and a ride before d1 gets 0.
                    For iPerfilWappa = aPerfisWappa.Count - 1 To 0 Step -1
                        If wDataHora >= CDate(aDatasWappa(iPerfilWappa)) Then
                            wPerfilWappa = aPerfisWappa(iPerfilWappa)
                            Exit For
                        End If
                    Next

                    wCrfPerfilWappa = FSqlNumeric(wPerfilWappa, ",", True)
                    wCrfDataInicial = FSqlData(wDataInicial, ",")

                    'executar os updates
                    wInsertUpdate = String.Format(CrfInsertUpdate, vbCrLf, wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfIdSolicitacao, wCrfEmitente, wCrfTipoBol, wCrfBoleto, wCrfData, wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfKmTotal, wCrfIdWappa, wCrfContrato, wCrfCc, wCrfExtra1, wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfSituacao, wCrfFormaPagto, wCrfVrQruOrigem, wCrfPrefixoQru, wCrfContratoAnterior, wCrfPerfilWappa, wCrfDataInicial)

                    ' The batch runs on the shared connection, and its single returned text is the
                    ' status: empty, a contract-change notice, or a failure message.
                    wStatus = FTexto(FSqlExecuteScalar(wInsertUpdate, Publico.JalviRenSql.Connection), 0)

                    ' When FSemErrosAlertas returns False, the row stops the loop. Rows sent
                    ' earlier have already been committed by their own transactions.
                    If Not FSemErrosAlertas(wStatus, "") Then
                        FTxtTextoCor(StatusTxt, $"(A) ERRO ao atualizar a QRU {wCrfQru}", Color.Tomato, True)
                        wAchouERRO = True
                        Exit Try
                    End If
                Catch ex As Exception
                    FSemErrosAlertas($"(B) ERRO ao atualizar a QRU {wCrfQru}{vbCrLf}{vbCrLf}{Err.Number}-{Err.Description}", "")
                    FTxtTextoCor(StatusTxt, $"(B) ERRO ao atualizar a QRU {wCrfQru}", Color.Tomato, True)
                    wAchouERRO = True
                End Try

                If wAchouERRO Then Exit For
            Next

            ' This re-alignment runs even when the loop stopped at a failed row.
            aSetPrevisao(1) = String.Format(aSetPrevisao(0), vbCrLf, wContratoAtual)
            FSqlExecuteScalar(aSetPrevisao(1))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

        ' Only a pass started from a totals row has a row to mark.
        If DvwCorridas.Tag.ToString = cCorridasTagTotais Then DvwTotais.Item("status", iDvwTotaisAtual).Value = "proc"
        If wAchouERRO = False Then FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)

        'mover o arquivo TXT da Wappa da pasta em que se encontra para a pasta \processados
        If Not System.IO.Directory.Exists(String.Format("{0}\Processados", wFileInfo.DirectoryName)) Then System.IO.Directory.CreateDirectory(String.Format("{0}\Processados", wFileInfo.DirectoryName))
        If System.IO.File.Exists(wFileInfo.FullName) Then
            If Not System.IO.File.Exists(String.Format("{0}\Processados\{1}", wFileInfo.Directory, wFileInfo.Name)) Then System.IO.File.Move(wFileInfo.FullName, String.Format("{0}\Processados\{1}", wFileInfo.Directory, wFileInfo.Name))
        End If

        ' Returns to the totals view: DvwTotais accepts double-clicks again and the differences
        ' query becomes available.
        DvwCorridas.Visible = False
        ProcessarBtn.Enabled = False
        DiferencasBtn.Enabled = True
        DvwTotais.Enabled = True
        SairBtn.Enabled = True
        FFrmDefault(Me, False)
    End Sub

    Private Sub DiferencasBtn_Click(sender As Object, e As EventArgs) Handles DiferencasBtn.Click
        Diferencas()
    End Sub

    ''' <summary>
    ''' Loads the database-wide difference list into DvwCorridas and sums vr.dif, which is
    ''' CrfVrCorrida - CrfVrQruOrigem. A negative value counts as deposited too little and a
    ''' positive one as too much. Example: -3.50 adds 3.50 to the underpaid box.
    ''' </summary>
    Private Sub Diferencas()
        Try
            Dim wValor As Decimal

            ErrosTxt.Visible = False
            VerificarBtn.Enabled = False
            ProcessarBtn.Enabled = False

            'seleciona os dados
            aSelectDif(1) = String.Format(aSelectDif(0), vbCrLf)

            If FDvwFill(Me, DvwCorridas, aSelectDif) Then
                wVrDepositadoAMenor = 0
                wVrDepositadoAMaior = 0

                For i = 0 To DvwCorridas.Rows.Count - 1
                    wValor = Fdecimal(DvwCorridas.Item("vr.dif", i).Value)

                    If wValor < 0 Then wVrDepositadoAMenor += -wValor
                    If wValor > 0 Then wVrDepositadoAMaior += wValor
                Next

                FTxtTextoCor(VrDepositadoAMenorTxt, FdecimalMask(wVrDepositadoAMenor, False, True, 0), Color.LightGreen, True)
                FTxtTextoCor(VrDepositadoAMaiorTxt, FdecimalMask(wVrDepositadoAMaior, False, True, 0), Color.LightGreen, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the window layout, the counterpart of FFrmLoadWLS at load.
    ''' </summary>
    Private Sub FRMCRFI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    ''' <summary>
    ''' Each click backs out of the innermost view, in a fixed order: pending list, differences
    ''' grid, an abandoned file pass, results back to an empty paste box, a locked paste box made
    ''' editable. Only after all of these does the click close the form.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        'sair
        If DvwPendentes.Visible Then
            DvwPendentes.Visible = False
            ExtratosBtn.Visible = True
            VerificarBtn.Visible = True
            ProcessarBtn.Visible = True
            DiferencasBtn.Visible = True
            Exit Sub
        ElseIf DvwCorridas.Visible And Convert.ToString(DvwCorridas.Tag) = cCorridasTagDiferencas Then
            DvwCorridas.Visible = False
            DvwCorridas.Tag = Nothing
            FExibirDiferencas()
        ElseIf DvwTotais.Visible And Not DvwTotais.Enabled Then
            'estou exibindo DvwCorridas e o usuário cancelou o arquivo TXT 
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            DvwCorridas.Visible = False
            ProcessarBtn.Enabled = False
            DiferencasBtn.Enabled = True
            DvwTotais.Enabled = True
        ElseIf ErrosTxt.Visible Or DvwCorridas.Visible Then
            FDvwClear(DvwResumo)
            FDvwClear(DvwTotais)
            FDvwClear(DvwCorridas)
            ErrosTxt.Visible = False
            TotaisLbl.Visible = True
            TotaisTxt.Visible = True
        ElseIf TotaisTxt.ReadOnly Then
            ' Marks the next TextChanged as coming from this reset, so making the box editable
            ' does not lock it again.
            LimpandoTotaisTxt = True
            FTxtReadOnly(TotaisTxt, False, True, True, True, True)
            TotaisTxt.Focus()
        Else
            Close()
        End If
    End Sub
End Class
