Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Partial Public Class FRMDBTI1
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    'vamos identificar as matrículas com mais de um veículo ativo ao mesmo tempo
    Dim Verificao2oMotorista As String = "select M1.MtrPrefixo[prefixo], M1.MtrPlaca[placa], M2.MtrPrefixo[prefixo barra], M2.MtrPlaca[placa barra]{0}" &
        "       from TB_MTR as M1 inner join TB_MTR as M2 on M2.MtrMatricula=M1.MtrBarraMatricula{0}" &
        "       where M1.MtrSituacao in (1,4) and M1.MtrBarraMatricula is not null and M1.MtrPlaca<>M2.MtrPlaca{0}" &
        "       order by M1.MtrPrefixo"

    ''' <summary>
    ''' Element 0 is a SQL query whose {0} marks are line breaks filled by String.Format; the other
    ''' elements sit beside it in the same array. The query lists each company, table and unit type
    ''' with its monthly fee (history 101) and discount (history 421), joined on the same company,
    ''' table and unit type. A missing discount counts as zero in [pagar]: a fee of 100.00 with a
    ''' 15.00 discount gives 85.00, and with no discount row gives 100.00. The pipe-separated
    ''' element has nine entries, one for each of the nine columns the query selects.
    ''' </summary>
    Dim aMensalidade() As String = New String() {"declare @Mensalidade smallint=101, @Desconto smallint=421{0}" &
        "select  O1.OcrOcorrencia[tabela], O2.OcrOcorrencia[tp unid], P1.PrmValor[mensal], P2.PrmValor[desc], isnull(P1.PrmValor,0.00)-isnull(P2.PrmValor,0.0)[pagar],{0}" &
        "        0[seq], P1.PrmEmpresa[emp], P1.PrmDtHrAlt[alterado em], P1.PrmUsuarioAlt[alterado por] from TB_PRM[P1]{0}" &
        "        left join TB_OCR[O1] on O1.OcrTabela='DIVERSOS' and O1.OcrChave='aMtrTabelaMensalidade '+convert(varchar(3), P1.PrmTabela){0}" &
        "        left join TB_OCR[O2] on O2.OcrTabela='DIVERSOS' and O2.OcrChave='aMtrTipoUnidade '+convert(varchar(3), P1.PrmTipoUnidade){0}" &
        "        left join TB_PRM[P2] on P2.PrmEmpresa=P1.PrmEmpresa and P2.PrmTabela=P1.PrmTabela and P2.PrmTipoUnidade=P1.PrmTipoUnidade and P2.PrmHistorico=@Desconto{0}" &
        "        where P1.PrmHistorico=@Mensalidade{0}" &
        "        order by [emp], [tabela], [tp unid]{0}", "---", "T║80|T║80|V║57|V║57|V║57|I║30|I║30|DH|T", "Valores de mensalidade não encontrados", "Tag", "True", "ValoresMensalidade"}

    Dim wPrmSelect As String = "declare @Empresa     tinyint={1},{0}" &
        "        @Vigencia    date,{0}" &
        "        @Mensalidade smallint=101,{0}" &
        "        @Desconto    smallint=421{0}{0}" &
        "select  top 1 @Vigencia=PrmVigencia from TB_PRM order by PrmVigencia desc{0}" &
        "select  ltrim(str(PrmEmpresa))[empresa], ltrim(str(PrmTipoUnidade))[tipo],{0}" &
        "        PrmValor[valor], ltrim(str(PrmHistorico))+'-'+HtrNome[histórico], IsNull(HtrGrupo,'')[grupo]{0}" &
        "        from tb_prm right join TB_HTR on HtrHistorico=PrmHistorico{0}" &
        "        where PrmVigencia=@Vigencia and (PrmValor>0 or HtrGrupo='A') and @Empresa in (0, PrmEmpresa) and PrmHistorico not in (@Mensalidade, @Desconto){0}" &
        "        order by PrmEmpresa, PrmHistorico, PrmTipoUnidade{0}"

    ''' <summary>
    ''' Counts active registrations (MtrSituacao=1) per company, due day and unit type, leaving out
    ''' unit types 7, 8 and 9. {1} is placed directly after that where condition, so it must be
    ''' empty or begin with " and ". [unitário] and [total] come back as 0.00 on every row.
    ''' </summary>
    Dim wMtrResumo As String = "select  ltrim(str(MtrEmpresa))[empresa], ltrim(str(MtrTipoUnidade))[tipo], MtrVenctoMensalidade[dia], count(1)[qt],{0}" &
        "        0.00[unitário], 0.00[total] from TB_MTR where MtrSituacao=1 and MtrTipoUnidade not in (7, 8, 9){1}{0}" &
        "        group by MtrEmpresa, MtrVenctoMensalidade, MtrTipoUnidade{0}" &
        "        order by MtrEmpresa, MtrVenctoMensalidade, MtrTipoUnidade{0}"

    Dim wMtrSelect As String = "declare @Vencimento          date={1}{0}" &
        "        @Gerar               tinyint={2}{0}" &
        "        @Competencia         date={3}{0}" &
        "        @GerarMensalidade    tinyint=1,{0}" &
        "        @GerarDebitosAvulsos tinyint=2,{0}" &
        "        @Mensalidade         smallint=101,{0}" &
        "        @Desconto            smallint=421{0}{0}" &
        "select  MtrPrefixo[prefixo], MtrTipoUnidade[tipo], MtrVenctoMensalidade[dia], substring('MQS',MtrPeriodoMensalidade,1)[período],{0}" &
        "        dbo.fFtmNumero(MtrPrefixo, case when @Gerar=@GerarDebitosAvulsos then 0 else MtrPeriodoMensalidade  end,{0}" &
        "                                   case when @Gerar=@GerarDebitosAvulsos then @Vencimento else @Competencia end)[nr.boleto],{0}" &
        "        @Vencimento[vencimento], case when isnull(FtmNumero,0)=0 then 'N' else 'S' end[gerado], MtrDescMensalidade[% desc], MtrTabelaMensalidade[tabela],{0}" &
        "        cast(isnull(M.PrmValor,0.00)/power(2,(MtrPeriodoMensalidade-1))*(1.00-isnull(MtrDescMensalidade,0.00)/100) as numeric(12,2))[vr.mensal],{0}" &
        "        cast(isnull(D.PrmValor,0.00)/power(2,(MtrPeriodoMensalidade-1))*(1.00-isnull(MtrDescMensalidade,0.00)/100) as numeric(12,2))[vr.desc],{0}" &
        "        MtrAdmissao[admissão], MtrPlaca[placa], MtrEmpresa[empresa], MtrMatricula[matrícula], MtrNome[nome], MtrEndereco[endereço], MtrNumero[número],{0}" &
        "        MtrCompl[compl], MtrBairro[bairro], MtrCidade[cidade], MtrEstado[UF], MtrCep[cep], MtrEmail[e-mail], M.PrmValor[base mensal], D.PrmValor[base desc],{0}" &
        "        ML.CdbValor[vr.mensal L], DL.CdbValor[vr.desc L] from TB_MTR{0}" &
        "        left join TB_PRM[M]  on M.PrmEmpresa=MtrEmpresa and M.PrmTabela=MtrTabelaMensalidade and M.PrmHistorico=@Mensalidade and M.PrmTipoUnidade=MtrTipoUnidade{0}" &
        "        left join TB_PRM[D]  on D.PrmEmpresa=MtrEmpresa and D.PrmTabela=MtrTabelaMensalidade and D.PrmHistorico=@Desconto    and D.PrmTipoUnidade=MtrTipoUnidade{0}" &
        "        left join TB_FTM     on FtmNumero=dbo.fFtmNumero(MtrPrefixo, case when @Gerar=@GerarDebitosAvulsos then 0 else MtrPeriodoMensalidade end, case when @Gerar=@GerarDebitosAvulsos then @Vencimento else @Competencia end){0}" &
        "        left join TB_CDB[ML] on ML.CdbMatricula=MtrMatricula and ML.CdbHistorico=@Mensalidade{0}" &
        "        left join TB_CDB[DL] on DL.CdbMatricula=MtrMatricula and DL.CdbHistorico=@Desconto{0}" &
        "        where MtrSituacao=1 and isnull(MtrDescMensalidade,0.00)<100.00{4}{5}{0}" &
        "        order by MtrPrefixo"

    ''' <summary>
    ''' {1} to {8} must carry their own trailing commas, like wMtrSelect, while {9} and {10} are the
    ''' fee and discount values the user last saw. If either differs from what is stored now,
    ''' nothing is written and a "changed by another user" message is returned. A null new value
    ''' counts as 0.00. A zero value deletes an existing row. A nonzero value updates the row,
    ''' keeping the old value in PrmValorAnterior, or inserts a new row with the newest vigência.
    ''' Each changed value is first logged in TB_OCR. Success returns an empty string; any error
    ''' rolls back and returns a failure message.
    ''' </summary>
    Dim wUpdateMensalidade As String = "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Empresa         int={1}{0}" &
        "            @Tabela          int={2}{0}" &
        "            @TipoUnidade     int={3}{0}" &
        "            @VrMensalidade   numeric(12,2)={4}{0}" &
        "            @VrDesconto      numeric(12,2)={5}{0}" &
        "            @AlteradoPor     varchar(50)={6}{0}" &
        "            @MensalidadeH    int={7}{0}" &
        "            @DescontoH       int={8}{0}" &
        "            @VrMensalidadeI  numeric(12,2)={9}{0}" &
        "            @VrDescontoI     numeric(12,2)={10}{0}" &
        "            @VrMensalidadeA  numeric(12,2)=0.00,{0}" &
        "            @VrDescontoA     numeric(12,2)=0.00,{0}" &
        "            @AlteradoEm      datetime=SysDateTime(),{0}" &
        "            @HaMensalidade   char(1)='N',{0}" &
        "            @HaDesconto      char(1)='N',{0}" &
        "            @Vigencia        date=SysDateTime(){0}{0}" &
        "    if @VrMensalidade is null set @VrMensalidade=0.00{0}" &
        "    if @VrDesconto    is null set @VrDesconto=0.00{0}{0}" &
        "    select  @VrMensalidadeA=PrmValor, @HaMensalidade='S' from TB_PRM where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@MensalidadeH{0}" &
        "    select  @VrDescontoA=PrmValor,    @HaDesconto='S'    from TB_PRM where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@DescontoH{0}" &
        "    select  top 1 @Vigencia=PrmVigencia                  from TB_PRM order by PrmVigencia desc{0}{0}" &
        "    if isnull(@VrMensalidadeI, 0.00)<>isnull(@VrMensalidadeA, 0.00) or isnull(@VrDescontoI, 0.00)<>isnull(@VrDescontoA, 0.00){0}" &
        vbTab & "    select 'Informações alteradas por outro usuário'{0}" &
        "    else{0}" &
        "       if @VrMensalidade=@VrMensalidadeA and @VrDesconto=@VrDescontoA{0}" &
        vbTab & "       select 'Nenhuma alteração realizada'{0}" &
        "       else{0}" &
        "          begin{0}" &
        "            if @VrMensalidade<>@VrMensalidadeA{0}" &
        "               insert TB_OCR values ('TB_PRM', 'Empresa '+dbo.fIntToStr(@Empresa)+' Tabela '+dbo.fIntToStr(@Tabela)+' Tipo Unidade '+dbo.fIntToStr(@TipoUnidade)+{0}" &
        "                                     ' Histórico '+dbo.fIntToStr(@MensalidadeH), @AlteradoEm, @AlteradoPor,{0}" &
        "                                     'Valor alterado de '+dbo.fDecimalToStr(@VrMensalidadeA)+' para '+dbo.fDecimalToStr(@VrMensalidade)){0}{0}" &
        "            if @VrDesconto<>@VrDescontoA{0}" &
        "               insert TB_OCR values ('TB_PRM', 'Empresa '+dbo.fIntToStr(@Empresa)+' Tabela '+dbo.fIntToStr(@Tabela)+' Tipo Unidade '+dbo.fIntToStr(@TipoUnidade)+{0}" &
        "                                     ' Histórico '+dbo.fIntToStr(@DescontoH), @AlteradoEm, @AlteradoPor,{0}" &
        "                                     'Valor alterado de '+dbo.fDecimalToStr(@VrDescontoA)+' para '+dbo.fDecimalToStr(@VrDesconto)){0}{0}" &
        "            if @VrMensalidade=0.00 and @HaMensalidade='S'{0}" &
        "               delete from TB_PRM where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@MensalidadeH{0}{0}" &
        "            if @VrMensalidade<>0.00{0}" &
        "               if @HaMensalidade='S'{0}" &
        "                  update TB_PRM set PrmValorAnterior=PrmValor, PrmValor=@VrMensalidade, PrmDtHrAlt=@AlteradoEm, PrmUsuarioAlt=@AlteradoPor where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@MensalidadeH{0}" &
        "               else{0}" &
        "                  insert TB_PRM (PrmEmpresa, PrmTabela, PrmHistorico,  PrmTipoUnidade, PrmValor,       PrmTaxaAdm, PrmDtHrAlt,  PrmUsuarioAlt, PrmVigencia){0}" &
        "                         values (@Empresa,   @Tabela,   @MensalidadeH, @TipoUnidade,   @VrMensalidade, 0.00,       @AlteradoEm, @AlteradoPor,  @Vigencia){0}{0}" &
        "            if @VrDesconto=0.00 and @HaDesconto='S'{0}" &
        "               delete from TB_PRM where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@DescontoH{0}{0}" &
        "            if @VrDesconto<>0.00{0}" &
        "               if @HaDesconto='S'{0}" &
        "                  update TB_PRM set PrmValorAnterior=PrmValor, PrmValor=@VrDesconto, PrmDtHrAlt=@AlteradoEm, PrmUsuarioAlt=@AlteradoPor where PrmEmpresa=@Empresa and PrmTabela=@Tabela and PrmTipoUnidade=@TipoUnidade and PrmHistorico=@DescontoH{0}" &
        "               else{0}" &
        "                  insert TB_PRM (PrmEmpresa, PrmTabela, PrmHistorico, PrmTipoUnidade, PrmValor,    PrmTaxaAdm, PrmDtHrAlt,  PrmUsuarioAlt, PrmVigencia){0}" &
        "                         values (@Empresa,   @Tabela,   @DescontoH,   @TipoUnidade,   @VrDesconto, 0.00,       @AlteradoEm, @AlteradoPor,  @Vigencia){0}{0}" &
        "            select ''{0}" &
        "          end{0}" &
        "    commit tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível realizar as alterações'{0}" &
        "end catch"

    Dim lEmpresa As New List(Of String)
    Dim lTipoUnidade As New List(Of String)
    ''' <summary>
    ''' The path is built once, when the form is constructed, from whatever wpPastaDocumentos holds
    ''' at that moment. Later changes to that folder do not reach this field.
    ''' </summary>
    Dim BoletosGeradosArquivo As String = wpPastaDocumentos & "\BoletosGerados.txt"
    Dim BoletosGeradosQt As Integer = 0
    ''' <summary>
    ''' The &amp; makes 4 the keyboard access key. It stays the same whichever of the two captions
    ''' is shown.
    ''' </summary>
    Dim cAvulsoBtnText As String = "&4-Avulso"
    Dim cMensalBtnText As String = "&4-Mensal"

    Dim lBoletosBancariosMotoristas As New List(Of BoletoBancario)

    Dim wHistoricos As String = "Selecione"
    Dim lHistoricos As New List(Of Integer)
    ''' <summary>
    ''' Declared without a size, so this array is Nothing until something assigns it. Indexing it
    ''' before then throws.
    ''' </summary>
    Dim aMtrTabelaMensalidade() As String
    Dim aPeriodoMensalidadeValido() As String

    ''' <summary>
    ''' InitializeComponent must run first so the designer's controls and the components container
    ''' exist before any other member uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on an explicit dispose. When called from
            ' finalization (disposing False), managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Form still releases its window handle even if
            ' disposing a component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
