' Holds, as form-level fields, the SQL text, per-column style strings and HTML fragments the form
' works from, plus the lists and counters it fills as it runs. The SQL fields are String.Format
' templates. In the multi-line ones every source line starts with {0}, so whatever is passed as
' {0} joins the lines, and higher placeholders carry dates, filters, ordering or fatura data. The
' four web templates each run in a transaction, check the fatura's web columns in TB_FTR and
' return one [xml] column: either XML lines or a single message beginning with 'ERRO:'. Three of
' them also change FTR or DBT fields. The anexo template changes none.
Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Dim wRetirarQuebrasDeLinhaDosDestinos As String = "update TB_CRF set CrfDestino=replace(CrfDestino,char(13),' ') where CrfDestino like '%'+char(13)+'%'"
    Dim wFtrSelect As String = {"declare @FaturamentoDe date={1}" &
                                "{0}        @ConsultadoEm  datetime=SysDateTime()" &
                                "{0}" &
                                "{0}select  ''[obs], case when FtrFaturamento>=@FaturamentoDe and (FtrGeradaWebPor is null or FtrCanceladaWebPor is not null) then '<registrar>' else '' end[reg web]," &
                                "{0}        case when FtrFaturamento>=@FaturamentoDe and (FtrGeradaWebPor is not null and FtrCanceladaWebPor is null) then '<cancelar>' else '' end[canc web]," &
                                "{0}        FtrFatura[fatura], FtrContrato[contrato], FtrPrevia[prévia], DbtRegistrado[reg], DbtNumRemessa[remessa], FtrCc[CC], isnull(FtrPreviaGeradaEm, FtrFaturamento)[faturamento]," &
                                "{0}        FtrVencimento[vencimento], FtrVrCorridas[vr.corridas], FtrQtBoletos[boletos], FtrTributos[tributos], FtrNF[NF], FtrCodigoVerificacao[cód.verif]," &
                                "{0}        substring(' EMC',IsNull(CldTipoEnvio,0)+1,1)[envio], IsNull(CldEmailFaturamento, CldEmail)[e-mail], FtrVrEmpresa1[vr.empresa1], FtrVrEmpresa2[vr.empresa2], FtrVrConveniadas[vr.conveniadas]," &
                                "{0}        FtrVrLiquido[vr.líquido], FtrVrAbatimento[abatimento], FtrVrMultaMora[multa/mora], FtrVrPagamento[vr.pago], FtrVrReceber[vr.receber], DbtSituacao[situação], FtrEmpresa[empresa]," &
                                "{0}        FtrPagamento[pagamento], FtrDtHrAlt[alteração], FtrUsuarioFat[usuário fat], FtrUsuarioPgt[usuário pag], FtrUsuarioAlt[usuário alt], FtrPcMulta[% multa], FtrPcMora[% mora], CldNome[nome]," &
                                "{0}        CldPrevia[op prévia], FtrContaCredito[conta crédito], DbtConta[conta reg], DbtNossoNumero[nosso núm], FtrFaturamentoDe[faturado de], FtrFaturamentoAte[faturado até], FtrGeradaWebPor[reg web por]," &
                                "{0}        FtrGeradaWebEm[reg web em], FtrCanceladaWebPor[canc web por], FtrCanceladaWebEm[canc web em], DbtSituacaoWeb[sit web], DbtSituacao[sit], case when DbtRegistrado=1 then 'Sim' else '' end[boleto reg] from TB_FTR" &
                                "{0}        left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura" &
                                "{0}        left join TB_CLD on CldContrato=FtrContrato" &
                                "{0}        where {2} order by {3}"}(0)
    ''' <summary>
    ''' Holds 49 pipe-separated entries, the same count and order as the 49 columns wFtrSelect
    ''' returns. Adding, removing or moving a column in one changes its position match with the
    ''' other.
    ''' </summary>
    Dim wFtrStyle As String = "T║100|TC|TC|I|I|B|B|I|T|D|D|V|I|I|I|T|T|T|V|V|V|V|V|V|V|V|I|I|D|DH|T|T|T|V|V|T|B|I|I|TD|D|D|T|DH|T|DH|TC|TC|TC"

    ''' <summary>
    ''' Uses the same single-element array trick as wFtrSelect. Here {1} is the where clause and {2}
    ''' the order by. space(10) returns a ten-blank [obs] column, and [url] is null when TB_IBL has
    ''' no row whose IblId equals CrfId.
    ''' </summary>
    Dim wCrfSelect As String = {"select CrfSituacao[situação], CrfVoucher[voucher/boleto], CrfBoleto[boleto], CrfVrCorrida[valor], CrfDeposito[depósito], CrfContrato[contrato], CrfCc[cc], CrfVrDesconto[desc.MOT]," &
                                "{0}       CrfVrDescontoCli[desc.CLI], CrfMatricula[matrícula], CrfUsuario[usuário], CrfQru[qru], CrfQruId[qru ID], CrfQruOrigem[qru origem], CrfPrefixo[prefixo], CrfData[data]," &
                                "{0}       CrfInicio[início], CrfTermino[término], CrfKmTotal[km], CrfOrigem[origem], CrfDestino[destino], CrfExtra1[extra1], CrfExtra2[extra2], CrfFormaPagto[forma pagto]," &
                                "{0}       CrfDtHrDeposito[dt/hr dep], CrfUsuarioDep[usuário dep], CrfEmitente[emitente], CrfTipoBol[tipo bol], CrfFatura[fatura], CrfRepasse[repasse], CrfPrestador[prestador]," &
                                "{0}       CrfTipoQru[tipo qru], IblUrl[url], space(10)[obs] from TB_CRF left join TB_IBL on IblId=CrfId" &
                                "{0}       where {1} order by {2}"}(0)

    ''' <summary>
    ''' This template has one line, so {0} is not a joiner: {0} is the empresa, {1} the fatura and
    ''' {2} the contrato. It returns one row per CC with its count and summed CrfVrCorrida, sorted
    ''' by CC.
    ''' </summary>
    Dim wCrfCcSelect As String = "select CrfCC[CC], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF where CrfEmpresaFtr={0} and CrfFatura={1} and CrfContrato={2} group by CrfCC order by CrfCc"

    ''' <summary>
    ''' Form-level collection kept across handlers. Its contents are built by code that is not part
    ''' of these declarations.
    ''' </summary>
    Dim lFaturas As New List(Of String)
    ''' <summary>
    ''' Element types String, Integer and Decimal match the CC, quant and valor columns that
    ''' wCrfCcSelect returns.
    ''' </summary>
    Dim lCc As New List(Of String)
    Dim lCcQuant As New List(Of Integer)
    Dim lCcValor As New List(Of Decimal)

    ''' <summary>
    ''' Running count of faturas. It starts at zero whenever the form is constructed.
    ''' </summary>
    Dim wQtFaturas As Integer = 0
    Dim wVrCorridas As Decimal = 0
    ''' <summary>
    ''' Closes a table and emits an empty h6 with class FF. This variant adds float: left to that
    ''' h6. Publico.L is placed after each tag.
    ''' </summary>
    Dim FimDePaginaFL As String = String.Format("    </table>{0}    <h6 class='FF' style='float: left;'></h6>{1}", Publico.L, Publico.L)
    Dim FimDePagina As String = String.Format("    </table>{0}    <h6 class='FF'></h6>{1}", Publico.L, Publico.L)
    ''' <summary>
    ''' Closes the table, body and html together, while FimDoHtml closes only body and html and ends
    ''' without a trailing Publico.L.
    ''' </summary>
    Dim UltimaFatura As String = String.Format("    </table>{0}  </body>{1}</html>{2}", Publico.L, Publico.L, Publico.L)
    Dim FimDoHtml As String = String.Format("  </body>{0}</html>", Publico.L)

    Dim lObjCampos As New List(Of Object)
    ''' <summary>
    ''' The inline note gives the order of its items as title, subtitle and image.
    ''' </summary>
    Dim lBanner As New List(Of String) ' Titulo, SubTitulo, Imagem

    ''' <summary>
    ''' Captions used as menu or button texts, the first combining the other two.
    ''' </summary>
    Dim cMarcarLiberarPrevia As String = "Marcar/Liberar prévia"
    Dim cMarcarComoPrevia As String = "Marcar como prévia"
    Dim cLiberarPrevia As String = "Liberar prévia"

    Dim cCTA As New CTA

    ''' <summary>
    ''' Five items: the SQL, a "---" marker, an 11-entry style string matching the 11 result
    ''' columns, the message for no rows, and a pipe-separated title and subtitle. The query unions
    ''' detail rows (seq null) with a blank row (seq 2000) and per-historico totals. Ascending order
    ''' puts null seq first, so the details come before the blank row and the totals. Totals map
    ''' historico 505 to 2001, 501 to 2002 and 201 to 2999, and any other historico to HtrSequencia.
    ''' Its dates are literals rather than placeholders.
    ''' </summary>
    Dim aRelacaoBoletos As String() =
        {"declare @DataDe  date='2023-09-15'," &
        "{0}        @DataAte date='2023-09-15'," &
        "{0}        @ImgSrc varchar(max)=(select EprImgSrc from TB_EPR where EprEmpresa=1)" &
        "{0} select null[seq], CrfPrestador[prestador], CrfTipoQru[tipo qru], CrfQru[qru], convert(varchar(10), CrfData, 103)[data], CrfContrato[contrato]," &
        "{0}        CrfPrefixo[pref], isnull(MtrNome, '(*) Motorista terceirizado')[nome], CrfVrCorrida[valor]," &
        "{0}        case when CrfFormaPagto=8 then 'eletrônico' else 'voucher' end[forma pg], isnull(@ImgSrc+IblUrl, '')[comprovante] from TB_CRF" &
        "{0}        left join TB_MTR on MtrMatricula=CrfUnidade" &
        "{0}        left join TB_IBL on IblId=CrfId" &
        "{0}        where CrfDeposito in (select LdpDeposito from TB_LDP where LdpHistorico=201 and LdpRemessa>0 and LdpData between @DataDe and @DataAte)" &
        "{0}        union all" &
        "{0} select 2000[seq], null[prestador], null[tipo qru], null[qru], null[data], null[contrato], null[pref], null[nome], null[valor], null[forma pg], null[comprovante] union all" &
        "{0} select case when LdpHistorico=505 then 2001 when LdpHistorico=501 then 2002 when LdpHistorico=201 then 2999 else HtrSequencia end[seq], null[prestador], null[tipo qru], null[qru]," &
        "{0}        null[data], null[contrato], LdpHistorico[pref], case when LdpHistorico=501 then 'Créditos diversos' when LdpHistorico=502 then 'Débitos diversos' else HtrNome end[nome]," &
        "{0}        sum(LdpValor)[valor], null[forma pg], null[comprovante] from TB_LDP" &
        "{0}        left join TB_HTR on HtrHistorico=LdpHistorico" &
        "{0}        where LdpDeposito in (select LdpDeposito from TB_LDP where LdpHistorico=201 and LdpRemessa>0 and LdpData between @DataDe and @DataAte)" &
        "{0}        group by case when LdpHistorico=505 then 2001 when LdpHistorico=501 then 2002 when LdpHistorico=201 then 2999 else HtrSequencia end, LdpHistorico, HtrNome" &
        "{0}        order by [seq], [nome], [pref]",
         "---",
        "TD|I|TC║75|I|TC|I|I║#000|T║300|V|T|L║comprovante",
        "Nenhuma corrida encontrada",
        "BOLETOS|Relação de corridas a serem pagas em 15/09/2023"}

    ''' <summary>
    ''' Two alternative label captions.
    ''' </summary>
    Dim aDeLbl As String() = {"Emissão NF:",
                              "Faturamento:"}
    ''' <summary>
    ''' Created once with the form, so settings such as the last folder persist between uses.
    ''' </summary>
    Dim PdfsOfd As New OpenFileDialog()

    Dim lArquivosPdf As New List(Of String)
    Dim lEnviados As New List(Of String)

    Dim wFaturaRegistraXml As String() =
        {"begin try{0}  begin tran{0}    declare @Contrato        int={1}{0}            @Fatura          int={2}{0}            @cdFilial        varchar(10)={3}{0}            @dsSenha         varchar(20)={4}{0}            @AlteradoPor     varchar(50)={5}{0}            @AlteradoEm      datetime=SysDateTIme()," &
         "{0}            @dtEmissao       char(10),{0}            @dtVencimento    char(10),{0}            @vlBruto         varchar(15),{0}            @vlLiquido       varchar(15),{0}            @nrQtdVoucher    varchar(10)," &
         "{0}            @ExisteFTR       char(1)='N',{0}            @GeradaWebPor    varchar(50),{0}            @CanceladaWebPor varchar(50),{0}            @Status          varchar(max)='',{0}            @SemIdOperacao   int=0{0}{0}     select @ExisteFTR='S', @GeradaWebPor=FtrGeradaWebPor, @CanceladaWebPor=FtrCanceladaWebPor from TB_FTR where FtrFatura=@Fatura{0}     if @ExisteFTR='S' and @GeradaWebPor is not null and @CanceladaWebPor is null set @Status='ERRO: fatura já registrada'{0}     if @ExisteFTR='N' set @Status='ERRO: fatura inexistente'{0}     if @Status='' select @SemIdOperacao=count(1) from TB_CRF where CrfFatura=@Fatura and isnull(CrfIdOperacao,0)=0{0}     if @SemIdOperacao>0 set @Status='ERRO: '+ltrim(str(@SemIdOperacao))+' corrida(s) sem cdVoucher'{0}{0}     if @Status=''{0}        begin{0}          update TB_FTR set FtrGeradaWebPor=@AlteradoPor, FtrGeradaWebEm=@AlteradoEm, FtrCanceladaWebPor=null, FtrCanceladaWebEm=null where FtrFatura=@Fatura{0}          select @dtEmissao=convert(char(10), FtrFaturamento,103), @dtVencimento=convert(char(10), DbtVencimento, 103), @VlBruto=ltrim(str(FtrVrCorridas,12,2))," &
         "{0}                 @vlLiquido=ltrim(str(DbtVrDebito,12,2)), @nrQtdVoucher=ltrim(str(FtrQtBoletos)) from TB_FTR{0}                 left join TB_DBT on DbtDocumento=FtrFatura{0}                 where FtrFatura=@Fatura{0}          select '<DATA>'[xml] union all{0}          select '  <cdFilial><![CDATA['+@cdFilial+']]></cdFilial>'[xml] union all{0}          select '  <dsSenha><![CDATA['+@dsSenha+']]></dsSenha>'[xml] union all{0}          select '  <nrContrato><![CDATA['+ltrim(str(@Contrato))+']]></nrContrato>'[xml] union all{0}          select '  <nrFatura><![CDATA['+ltrim(str(@Fatura))+']]></nrFatura>'[xml] union all{0}          select '  <dtEmissao><![CDATA['+@dtEmissao+']]></dtEmissao>'[xml] union all{0}          select '  <dtVencimento><![CDATA['+@dtVencimento+']]></dtVencimento>'[xml] union all{0}          select '  <vlBruto><![CDATA['+@vlBruto+']]></vlBruto>'[xml] union all{0}          select '  <vlLiquido><![CDATA['+@vlLiquido+']]></vlLiquido>'[xml] union all{0}          select '  <nrQtdVoucher>'+@nrQtdVoucher+'</nrQtdVoucher>'[xml] union all{0}          select '  <idAux1><![CDATA[0]]></idAux1>'[xml] union all{0}          select '  <VOUCHER><cdVoucher><![CDATA['+ltrim(str(CrfIdOperacao))+']]></cdVoucher>'+" &
         "{0}                 '<vlLiquido><![CDATA['+ltrim(str(CrfVrCorrida,12,2))+']]></vlLiquido></VOUCHER>'[xml] from TB_FTR{0}                 inner join TB_CRF on CrfFatura=FtrFatura{0}                 where CrfFatura=@Fatura union all{0}          select '</DATA>'[xml]{0}        end{0}     else{0}        select @Status[xml]{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'ERRO: não foi possível registrar a fatura '+ltrim(str(@Fatura))+' na web'[xml]    {0}end catch",
         "---"}

    ''' <summary>
    ''' Same placeholders and validation pattern as the register template. It returns a short
    ''' lowercase &lt;data&gt; block naming the file, and writes nothing to the tables on success.
    ''' </summary>
    Dim wFaturaAnexoXml As String() =
        {"begin try{0}  begin tran{0}    declare @Contrato        int={1}{0}            @Fatura          int={2}{0}            @cdFilial        varchar(10)={3}{0}            @dsSenha         varchar(20)={4}{0}            @AlteradoPor     varchar(50)={5}{0}            @AlteradoEm      datetime=SysDateTIme()," &
         "{0}            @ExisteFTR       char(1)='N',{0}            @GeradaWebPor    varchar(50),{0}            @CanceladaWebPor varchar(50),{0}            @Status          varchar(max)=''{0}{0}     select @ExisteFTR='S', @GeradaWebPor=FtrGeradaWebPor, @CanceladaWebPor=FtrCanceladaWebPor from TB_FTR{0}            left join TB_DBT on DbtDocumento=FtrFatura{0}            where FtrFatura=@Fatura{0}     if @ExisteFTR='N' set @Status='ERRO: fatura inexistente'{0}     if @ExisteFTR='S' and @GeradaWebPor is null or @CanceladaWebPor is not null set @Status='ERRO: fatura não registrada'{0}     if @Status=''{0}        begin{0}          -- ■ UPDATE indicando que foi enviado o anexo ■{0}          select '<data>'[xml] union all{0}          select '  <cdFilial>'+@cdFilial+'</cdFilial>'[xml] union all{0}          select '  <dsSenha>'+@dsSenha+'</dsSenha>'[xml] union all{0}          select '  <nrContrato>'+ltrim(str(@Contrato))+'</nrContrato>'[xml] union all{0}          select '  <nrFatura>'+ltrim(str(@Fatura))+'</nrFatura>'[xml] union all{0}          select '  <dsNomeArquivo>''demonstrativo.pdf''</dsNomeArquivo>'[xml] union all{0}          select '</data>'[xml]{0}        end{0}     else{0}        select @Status[xml]{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'ERRO: não foi possível registrar o ANEXO da fatura '+ltrim(str(@Fatura))+' na web'[xml]    {0}end catch",
         "---"}

    ''' <summary>
    ''' Same placeholders. It rejects a fatura that already has both GeradaWebPor and
    ''' CanceladaWebPor set. On success it stamps the cancel user and time, sets DbtSituacaoWeb to
    ''' null, and returns four XML fields.
    ''' </summary>
    Dim wFaturaCancelaXml As String() =
        {"begin try{0}  begin tran{0}    declare @Contrato        int={1}{0}            @Fatura          int={2}{0}            @cdFilial        varchar(10)={3}{0}            @dsSenha         varchar(20)={4}{0}            @AlteradoPor     varchar(50)={5}{0}            @AlteradoEm      datetime=SysDateTIme()," &
        "{0}            @ExisteFTR       char(1)='N',{0}            @GeradaWebPor    varchar(50),{0}            @CanceladaWebPor varchar(50),{0}            @Status          varchar(max)=''{0}{0}     select @ExisteFTR='S', @GeradaWebPor=FtrGeradaWebPor, @CanceladaWebPor=FtrCanceladaWebPor from TB_FTR where FtrFatura=@Fatura{0}     if @ExisteFTR='S' and @GeradaWebPor is not null and @CanceladaWebPor is not null set @Status='ERRO: fatura já cancelada'{0}     if @ExisteFTR='N' set @Status='ERRO: fatura inexistente'{0}     if @Status=''{0}        begin{0}          update TB_FTR set FtrCanceladaWebPor=@AlteradoPor, FtrCanceladaWebEm=@AlteradoEm where FtrFatura=@Fatura{0}          update TB_DBT set DbtSituacaoWeb=null where DbtDocumento=@Fatura{0}          select '<DATA>'[xml] union all{0}          select '  <cdFilial><![CDATA['+@cdFilial+']]></cdFilial>'[xml] union all{0}          select '  <dsSenha><![CDATA['+@dsSenha+']]></dsSenha>'[xml] union all{0}          select '  <nrContrato><![CDATA['+ltrim(str(@Contrato))+']]></nrContrato>'[xml] union all{0}          select '  <nrFatura><![CDATA['+ltrim(str(@Fatura))+']]></nrFatura>'[xml] union all{0}          select '</DATA>'[xml]{0}        end{0}     else{0}        select @Status[xml]{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'ERRO: não foi possível cancelar a fatura '+ltrim(str(@Fatura))+' na web'[xml]    {0}end catch",
        "---"}

    Dim wFaturaPagaXml As String() =
        {"begin try{0}  begin tran{0}    declare @Contrato        int={1}{0}            @Fatura          int={2}{0}            @cdFilial        varchar(10)={3}{0}            @dsSenha         varchar(20)={4}{0}            @AlteradoPor     varchar(50)={5}{0}            @AlteradoEm      datetime=SysDateTIme()," &
         "{0}            @dtPagamento     char(10),{0}            @vlPago          varchar(15),{0}            @ExisteFTR       char(1)='N',{0}            @GeradaWebPor    varchar(50),{0}            @CanceladaWebPor varchar(50),{0}            @SituacaoWeb     tinyint,{0}            @Situacao        tinyint,{0}            @SituacaoPaga    tinyint=2," &
         "{0}            @Status          varchar(max)=''{0}{0}     select @ExisteFTR='S', @GeradaWebPor=FtrGeradaWebPor, @CanceladaWebPor=FtrCanceladaWebPor, @SituacaoWeb=DbtSituacaoWeb, @Situacao=DbtSituacao from TB_FTR{0}            left join TB_DBT on DbtDocumento=FtrFatura{0}            where FtrFatura=@Fatura{0}     if @ExisteFTR='N' set @Status='ERRO: fatura inexistente'{0}     if @ExisteFTR='S' and @GeradaWebPor is null or @CanceladaWebPor is not null set @Status='ERRO: fatura não registrada'{0}     if @ExisteFTR='S' and @Status='' and @Situacao<>@SituacaoPaga set @Status='ERRO: fatura não consta como paga'{0}     if @ExisteFTR='S' and @Status='' and @SituacaoWeb=@SituacaoPaga set @Status='ERRO: fatura já consta como paga'{0}     if @Status=''{0}        begin{0}          update TB_DBT set DbtSituacaoWeb=@SituacaoPaga where DbtDocumento=@Fatura{0}          select @dtPagamento=convert(char(10), DbtPagamento, 103), @VlPago=ltrim(str(FtrVrPagamento,12,2)) from TB_FTR{0}                 left join TB_DBT on DbtDocumento=FtrFatura{0}                 where FtrFatura=@Fatura{0}          select '<DATA>'[xml] union all{0}          select '  <cdFilial><![CDATA['+@cdFilial+']]></cdFilial>'[xml] union all{0}          select '  <dsSenha><![CDATA['+@dsSenha+']]></dsSenha>'[xml] union all{0}          select '  <nrContrato><![CDATA['+ltrim(str(@Contrato))+']]></nrContrato>'[xml] union all{0}          select '  <nrFatura><![CDATA['+ltrim(str(@Fatura))+']]></nrFatura>'[xml] union all{0}          select '  <dtPagamento><![CDATA['+@dtPagamento+']]></dtPagamento>'[xml] union all{0}          select '  <vlPago><![CDATA['+@vlPago+']]></vlPago>'[xml] union all{0}          select '</DATA>'[xml]{0}        end{0}     else{0}        select @Status[xml]{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'ERRO: não foi possível registrar o pagamento da fatura '+ltrim(str(@Fatura))+' na web'[xml]    {0}end catch",
        "---"}

    ''' <summary>
    ''' Starts empty; it holds no columns until code assigns it.
    ''' </summary>
    Dim aFaturaColunas As Object() = {}

    ''' <summary>
    ''' Only builds the controls through InitializeComponent. The field initializers above have
    ''' already run by the time it executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Form cleanup runs even if disposing the components throws.
        Try
            ' Managed components are released only on an explicit Dispose, not during
            ' finalization, and only when the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
