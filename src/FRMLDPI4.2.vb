Partial Public Class FRMLDPI4
  Inherits System.Windows.Forms.Form

#Region " variaveis globais "

  ''' <summary>
  ''' Dim at class level makes each of these arrays a private instance field, so every form instance
  ''' has its own copy. In the SQL templates, {0} sits at every line end and between tokens such as
  ''' table names and join clauses, so whatever fills it must keep the SQL valid there. In this
  ''' array, {1} is the whole WHERE condition and must be a non-empty boolean expression. The third
  ''' element has one pipe-separated entry per selected column, in column order (four columns, four
  ''' entries).
  ''' </summary>
  Dim aContas() As String = {"select CfjContaId[conta], PfjCadastro[emp], PfjNomeFantasia[fantasia], PfjNome[nome] from TB_PFJ{0}" &
      "       inner join TB_CFJ on CfjCadastro=PfjCadastro{0}" &
      "       where {1}{0}" &
      "       order by [nome]", "---", "TD|TD|T|T"}

  ''' <summary>
  ''' Lists each account-and-company pair that has entries in TB_LDP, with the entry count in
  ''' [qt.lanç]. Because TB_LDP is inner-joined, an account with no entries never appears. The
  ''' company is left-joined, so [fantasia] falls back to PfjNomeFantasia when CfjNome is null, and
  ''' stays null if neither exists. {1} is the full WHERE condition. The five format entries line up
  ''' with the five selected columns.
  ''' </summary>
  Dim aContasClassificar() As String = {" select CfjContaId[conta], LdpEmpresa[emp], isnull(CfjNome, PfjNomeFantasia)[fantasia], PfjNome[nome], count(1)[qt.lanç] from TB_CFJ{0}" &
      "        inner join TB_LDP on LdpCtaConta=CfjContaId{0}" &
      "        left  join TB_PFJ on PfjCadastro=LdpEmpresa{0}" &
      "        where {1}{0}" &
      "        group by CfjContaId, LdpEmpresa, CfjNome, PfjNomeFantasia, PfjNome{0}" &
      "        order by [fantasia], [nome]", "---", "TD|TD|T|T|I"}

  ''' <summary>
  ''' Finds registered accounts in the 2000000–2999999 range that have no entries yet. The inner
  ''' UNION gives each registered account a zero count and each account used in TB_LDP its real
  ''' count. [T2] sums these per account, and the outer filter keeps only totals of 0. For example,
  ''' account 2000050 registered with 3 entries sums to 0+3=3 and is dropped; a registered account
  ''' with no entries sums to 0 and is listed. The array has only two elements and no format
  ''' entries.
  ''' </summary>
  Dim aContasImportar() As String = {" select [conta], [fantasia], [emp], [nome] from{0}" &
      "(select [conta], [fantasia], [emp], [nome], sum([qt.lanç])[qt.lanç] from{0}" &
      "(select CfjContaId[conta], PfjCadastro[emp], PfjNomeFantasia[fantasia], PfjNome[nome], 0[qt.lanç] from TB_PFJ{0}" &
      "        inner join TB_CFJ on CfjCadastro=PfjCadastro{0}" &
      "        where PfjDiversos like '%|C|%' and CfjContaId between 2000000 and 2999999 union all{0}" &
      " select LdpCtaConta[conta], PfjCadastro[emp], PfjNomeFantasia[fantasia], PfjNome[nome], count(1)[qt.lanç] from TB_LDP{0}" &
      "        left join TB_CFJ on CfjContaId=LdpCtaConta{0}" &
      "        left join TB_PFJ on PfjCadastro=CfjCadastro{0}" &
      "        where LdpCtaConta between 2000000 and 2999999{0}" &
      "        group by LdpCtaConta, PfjCadastro, PfjNomeFantasia, PfjNome) [T1]{0}" &
      "        group by [conta], [emp], [fantasia], [nome]) [T2]{0}" &
      "        where [qt.lanç]=0{0}" &
      "        order by [fantasia], [nome]", "---"}

  ''' <summary>
  ''' Lists every account registered in the 2000000–2999999 range, whether or not it has entries.
  ''' The column order is conta, fantasia, emp, nome, which differs from aContas, and the format
  ''' entries follow this order. The trailing pipe leaves an empty fifth entry. The fourth element
  ''' is a not-found text ("no account found").
  ''' </summary>
  Dim aContasImportadas() As String = {" select CfjContaId[conta], PfjNomeFantasia[fantasia], PfjCadastro[emp], PfjNome[nome] from TB_PFJ{0}" &
      "        inner join TB_CFJ on CfjCadastro=PfjCadastro{0}" &
      "        where PfjDiversos like '%|C|%' and CfjContaId between 2000000 and 2999999{0}" &
      "        order by [fantasia], [nome]", "---", "I|T|I|T|", "Nenhuma conta encontrada", "ImportacaoDEMREC"}

  ''' <summary>
  ''' Shared as the fifth element of aLancamentos, so the label text is kept in one place.
  ''' </summary>
  Dim TagRelacaoDeLancamentosPorFavorecido As String = "Relação de lançamentos por favorecido"

  Dim aLancamentos() As String = {"declare @ContaId int={1}{0}" &
      "        @Divisor bigint=1000000,{0}" &
      "        @Status  varchar(max){0}{0}" &
      "select  ''[obs], LdpNrFechamento[fech], LdpData[data], LdpValor[valor], LdpGrupoIdContabil[classif], LdpHistorico[hist], LdpDescricao[descrição], LdpEmpresa[emp], LdpCadastro[código],{0}" &
      "        F.PfjNome[favorecido], case when LdpExclusaoAdm=1 then 'E' else null end[adm], LdpLancamento[lanç], LdpSituacao[sit], LdpGrupoId[classif FIN], C.GrpNome[descrição classif FIN],{0}" &
      "        LdpContabilizadoPor[classif por], LdpContabilizadoEm[classif em], G.GrpNome+' '+S.GrpNome[descrição classif], E.PfjNome[empresa],{0}" &
      "        LdpCtaConta[conta], LdpTipoPix[tipo PIX], LdpRemessa[remessa], T.PfjNome[titular], null[seq] from TB_LDP[L]{0}" &
      "        left join TB_CFJ    on CfjContaId=LdpCtaConta{0}" &
      "        left join TB_PFJ[T] on T.PfjCadastro=CfjCadastro{0}" &
      "        left join TB_PFJ[E] on E.PfjCadastro=LdpEmpresa{0}" &
      "        left join TB_PFJ[F] on F.PfjCadastro=LdpCadastro{0}" &
      "        left join TB_GRP[C] on C.GrpGrupoId=LdpGrupoId{0}" &
      "        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left join TB_GRP[G] on G.GrpTipo=S.GrpTipo and G.GrpGrupo=S.GrpGrupo and G.GrpSubGrupo is null{0}" &
      "        where LdpCtaConta=isnull(@ContaId, LdpCtaConta){2}{0}" &
      "        order by LdpNrFechamento, LdpData, LdpHistorico, LdpLancamento", "---", "T║300║N|I║║N|D|V║75|TC║║N|I║║N|T|I|I║║N|T║║N|TC║║N|I║║N|TC║║N|TC║║N|T║║N|T║║N|DH║║N|T║180║N|T║100║N|TD║║N|I║║N|I║║N|T║║N|I║║N", "", TagRelacaoDeLancamentosPorFavorecido}

  Dim aGrupos() As String = {"declare @Tipo    tinyint={1}{0}" &
      "        @GrupoId int={2}{0}" &
      "        @Nome    varchar(100)={3}{0}" &
      "        @Status  varchar(max){0}{0}" &
      "select  S.GrpGrupoId[id], G.GrpNome+case when S.GrpGrupoId=G.GrpGrupoId then '' else ' '+S.GrpNome end[nome], S.GrpGrupo[grupo], S.GrpSubGrupo[sub-grupo] from TB_GRP[S]{0}" &
      "        left join TB_GRP[G] on G.GrpTipo=@Tipo and G.GrpGrupo=S.GrpGrupo and G.GrpSubGrupo is null{0}" &
      "        where (@GrupoId is null and @Nome is null and S.GrpTipo=@Tipo and S.GrpSituacao=1) or{0}" &
      "              (S.GrpTipo=@Tipo and (S.GrpGrupoId=@GrupoId or G.GrpNome+' '+S.GrpNome like @Nome) and S.GrpSituacao=1){0}" &
      "        order by S.GrpGrupoId", "---", "TC|T|TC|TC", "Grupo não encontrado", "Tag"}

  Dim aFavorecidoGeral() As String = {"declare @Nome       varchar(100)={1}{0}" &
      "        @DataDe     date={2}{0}" &
      "        @DataAte    date={3}{0}" &
      "        @DataInicio date={4}{0}" &
      "        @Divisor    bigint=1000000,{0}" &
      "        @Status  varchar(max){0}{0}" &
      "select  LdpCadastro[cód], C.PfjNome[nome], count(1)[qt], sum(LdpValor)[valor], case when C.PfjPessoa=2 then C.PfjCpfCnpj/@Divisor else null end[cnpj base],{0}" &
      "        C.PfjCpfCnpj[cpf/cnpj], 'FIN'[tipo], null[conta], null[emp] from TB_LDP{0}" &
      "        left join TB_PFJ[C] on C.PfjCadastro=LdpCadastro{0}" &
      "        left join TB_PFJ[E] on E.PfjCadastro=LdpEmpresa{0}" &
      "        where LdpData between @DataDe and @DataAte and isnull(C.PfjNome,'') like @Nome{5}{0}" &
      "        group by LdpCadastro, C.PfjNome, C.PfjPessoa, C.PfjCpfCnpj{0}" &
      "        order by [tipo], [nome]{0}", "---", "I|T║110|I|V║85|TD|TD|TC|I|I", "", "Tag"}

  Dim aFavorecidoPorContaEmpresa() As String = {"declare @CtaConta   int={1}{0}" &
      "        @Empresa    int={2}{0}" &
      "        @Nome       varchar(100)={3}{0}" &
      "        @DataDe     date={4}{0}" &
      "        @DataAte    date={5}{0}" &
      "        @DataInicio date={6}{0}" &
      "        @Divisor    bigint=1000000,{0}" &
      "        @Status  varchar(max){0}{0}" &
      "select  LdpCadastro[cód], PfjNome[nome], count(1)[qt], sum(LdpValor)[valor], case when C.PfjPessoa=2 then C.PfjCpfCnpj/@Divisor else null end[cnpj base],{0}" &
      "        C.PfjCpfCnpj[cpf/cnpj], 'FIN'[tipo], LdpCtaConta[conta], LdpEmpresa[emp] from TB_LDP{0}" &
      "        left join TB_PFJ[C] on PfjCadastro=LdpCadastro{0}" &
      "        where LdpData between @DataDe and @DataAte and isnull(PfjNome,'') like @Nome and LdpCtaConta=@CtaConta and isnull(LdpEmpresa, 0)=isnull(@Empresa, isnull(LdpEmpresa, 0)){7}{0}" &
      "        group by LdpCadastro, C.PfjNome, C.PfjPessoa, C.PfjCpfCnpj, LdpCtaConta, LdpEmpresa{0}" &
      "        order by [tipo], [nome]{0}", "---", "TD|T║110|I|V║85|TD|TD|TC|I|I", "", "Tag"}

  Dim aFavorecidoPesquisaAlteracao() As String = {"declare @Cadastro int={1}{0}" &
      "        @Nome     varchar(100)={2}{0}" &
      "        @DataDe   date={3}{0}" &
      "        @DataAte  date={4}{0}" &
      "        @Divisor  bigint=1000000,{0}" &
      "        @Status   varchar(max){0}{0}" &
      "select  PfjCadastro[cód], PfjNome[nome], null[qt], null[valor], case when C.PfjPessoa=2 then C.PfjCpfCnpj/@Divisor else null end[cnpj base],{0}" &
      "        C.PfjCpfCnpj[cpf/cnpj], 'FIN'[tipo], null[conta], null[emp] from TB_PFJ[C]{0}" &
      "        where {5}{0}" &
      "        group by PfjCadastro, PfjNome, PfjPessoa, PfjCpfCnpj", "---", "I|T║150|I|V║85|TD|TD|TC|I|I", "Não encontrado", "Tag"}

  Dim aFavorecidoComDEMREC() As String = {"declare @Nome       varchar(100)={1}{0}" &
      "        @DataDe     date={2}{0}" &
      "        @DataAte    date={3}{0}" &
      "        @DataInicio date={4}{0}" &
      "        @Divisor    bigint=1000000,{0}" &
      "        @Status     varchar(max){0}{0}" &
      "select  PfjNome[nome], count(1)[qt], sum(LdpValor)[valor], case when C.PfjPessoa=2 then C.PfjCpfCnpj/@Divisor else null end[cnpj base],{0}" &
      "        C.PfjCpfCnpj[cpf/cnpj], 'FIN'[tipo], LdpCadastro[cód] from TB_LDP{0}" &
      "        left join TB_PFJ[C] on PfjCadastro=LdpCadastro{0}" &
      "        where LdpData between @DataDe and @DataAte and isnull(PfjNome,'') like @Nome{5}{0}" &
      "        group by LdpCadastro, C.PfjNome, C.PfjPessoa, C.PfjCpfCnpj union all{0}" &
      "select  GrpNome[nome], count(1)[qt], sum(LdpValor)[valor], null[cnpj base], null[cnpj], 'CTB'[tipo], LdpGrupoId[cód] from TB_LDP{0}" &
      "        left join TB_GRP on GrpGrupoId=LdpGrupoId{0}" &
      "        where LdpData between @DataDe and @DataAte and LdpData<@DataInicio and isnull(GrpNome, '') like @Nome{5}{0}" &
      "        group by LdpGrupoId, GrpNome{0}" &
      "        order by [tipo], [nome]{0}", "---", "T║110|I|V║85|TD|TD|TC|TD", "", "Tag"}

  ''' <summary>
  ''' Sets the accounting classification of one entry and stamps who set it and when. The time comes
  ''' from the server's SysDateTime(), not from the client clock. {1} and {2} need trailing commas.
  ''' {3} is a varchar, so it must be a quoted literal followed by a comma, for example 'user',.
  ''' </summary>
  Dim aLdpUpdateContabil() As String = {"declare @Lancamento       int={1}{0}" &
      "        @GrupoIdContabil  int={2}{0}" &
      "        @ContabilizadoPor varchar(50)={3}{0}" &
      "        @ContabilizadoEm  datetime=SysDateTime(){0}{0}" &
      "update  TB_LDP set LdpGrupoIdContabil=@GrupoIdContabil, LdpContabilizadoPor=@ContabilizadoPor, LdpContabilizadoEm=@ContabilizadoEm where LdpLancamento=@Lancamento", "---"}

  Dim aLdpInsert() As String = {"begin try{0}" &
      "  begin tran{0}" &
      "    declare @Data             date={1}{0}" &
      "            @Valor            numeric(12,2)={2}{0}" &
      "            @Historico        smallint={3}{0}" &
      "            @Descricao        varchar(100)={4}{0}" &
      "            @CtaConta         int={5}{0}" &
      "            @Pagamento        date={6}{0}" &
      "            @Situacao         tinyint={7}{0}" &
      "            @Empresa          int={8}{0}" &
      "            @GrupoId          int={9}{0}" &
      "            @GrupoIdContabil  int={10}{0}" &
      "            @NrFechamento     int={11}{0}" &
      "            @Diversos         varchar(250)={12}{0}" &
      "            @ExclusaoAdm      bit={13}{0}" &
      "            @Operacao         char(1)={14}{0}" &
      "            @GrupoIdAtual     int,{0}" &
      "            @ExclusaoAdmAtual bit,{0}" &
      "            @QuantLDP         tinyint=0,{0}" &
      "            @Status           varchar(max)='desconsiderado'{0}{0}" &
      "    select  @QuantLDP=count(1) from TB_LDP where LdpEmpresa=@Empresa and LdpDiversos=@Diversos and LdpData=@Data and LdpValor=@Valor{0}" &
      "    if @Operacao='V'{0}" &
      "       begin{0}" &
      "         if @QuantLDP=0 set @Status='Lançamento não encontrado para verificação'{0}" &
      "         if @QuantLDP>1 set @Status='Verificação não realizada pois foram encontrados '+ltrim(str(@QuantLDP,3,0))+' lançamentos'{0}" &
      "         if @QuantLDP=1{0}" &
      "            begin{0}" &
      "               select @GrupoIdAtual=LdpGrupoId, @ExclusaoAdmAtual=LdpExclusaoAdm from TB_LDP where LdpEmpresa=@Empresa and LdpDiversos=@Diversos and LdpData=@Data and LdpValor=@Valor{0}" &
      "               if isnull(@GrupoId, 0)<>isnull(@GrupoIdAtual, 0) or isnull(@ExclusaoAdm, 0)<>isnull(@ExclusaoAdmAtual, 0){0}" &
      "                  begin{0}" &
      "                    update TB_LDP set LdpGrupoId=@GrupoId, LdpExclusaoAdm=@ExclusaoAdm where LdpEmpresa=@Empresa and LdpDiversos=@Diversos and LdpData=@Data and LdpValor=@Valor{0}" &
      "                    set @Status='alterado'{0}" &
      "                  end{0}" &
      "            end{0}" &
      "       end{0}" &
      "    if @Operacao='I' and @QuantLDP=0{0}" &
      "       begin{0}" &
      "         insert  TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpPagamento, LdpSituacao, LdpEmpresa, LdpGrupoId, LdpGrupoIdContabil, LdpNrFechamento, LdpDiversos, LdpExclusaoAdm){0}" &
      "                 values (@Data,   @Valor,   @Historico,   @Descricao,   @CtaConta,   @Pagamento,   @Situacao,   @Empresa,   @GrupoId,   @GrupoIdContabil,   @NrFechamento,   @Diversos,   @ExclusaoAdm){0}" &
      "         set @Status='íncluído'{0}" &
      "       end{0}" &
      "  commit tran{0}" &
      "  select @Status{0}" &
      "end try{0}" &
      "begin catch{0}" &
      "  rollback tran{0}" &
      "  select 'Não ´possível incluir o lançamento'{0}" &
      "end catch", "---"}

  Dim aSintetico() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select [fech], [grupo], [classif], [descrição], [valor], [total] from{0}" &
      "(select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], sum(LdpValor)[valor], null[total] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome)[T1] union all{0}" &
      " select [fech], [grupo], [classif], [descrição], [valor], [total] from{0}" &
      "(select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[valor], sum(LdpValor)[total] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome)[T2]{0}" &
      "        order by [classif]", "---", "I║║N|TD|TD|T|V║80|V║║N", "", "Tag"}

  Dim aAnaliticoComClassif() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(0)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(0)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select LdpNrFechamento[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 10[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  ''' <summary>
  ''' Builds an analytic report for one closing with an opening balance. TOTAL ANTERIOR has a null
  ''' [ord], and SQL Server sorts nulls first in ascending order, so it heads the report. Group (seq
  ''' 2) and subgroup (seq 3) headers merge TB_GRP rows chosen by {3} and {5} with sums of earlier
  ''' closings, so listed groups appear even without entries. sum() over a lone null gives null.
  ''' Entries come only from this closing. Subgroup and group totals cover all closings up to this
  ''' one. {4} filters group-level parts and {6} filters subgroup-level parts.
  ''' </summary>
  Dim aAnaliticoSemClassif() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ANTERIOR'[descrição], null[data], sum(LdpValor)[valor], null[lanç], null[ord], 1[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D' union all{0}" &
      " select [fech], [grupo], [classif], [descrição], null[data], sum([valor])[valor], null[lanç], [ord], [seq] from{0}" &
      "(select @NrFechamento[fech], convert(int, G.GrpGrupoId/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        null[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_GRP[G]{0}" &
      "        where {3}{0}" &
      "        group by convert(int, G.GrpGrupoId/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento then LdpValor else 0.00 end)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], S.GrpGrupoId[classif], S.GrpNome[descrição], null[data],{0}" &
      "        null[valor], null[lanç], S.GrpGrupoId[ord], 3[seq] from TB_GRP[S]{0}" &
      "        where {5}{0}" &
      "        group by S.GrpGrupoId, S.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento then LdpValor else 0.00 end)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D'{6}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome) [T1]{0}" &
      "        group by [fech], [grupo], [classif], [descrição], [ord], [seq] union all{0}" &
      " select LdpNrFechamento[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@Nrfechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{6}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], null[descrição], null[data],{0}" &
      "        null[valor], null[lanç], 999999[ord], 7[seq] union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL DA CONTA'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 8[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 9[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  Dim aAnaliticoPrevio() As String = {"declare @Empresa      int={1}{0}" &
      "        @DataDe       date={2}{0}" &
      "        @DataAte      date={3}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL ANTERIOR'[descrição], null[data], sum(LdpValor)[valor], null[lanç], null[ord], 1[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D' union all{0}" &
      " select [fech], [grupo], [classif], [descrição], [data], sum([valor])[valor], [lanç], [ord], [seq] from{0}" &
      "(select null[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        null[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpNrFechamento is null and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select null[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 then LdpValor else 0.00 end)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome)[T1]{0}" &
      "        group by [fech], [grupo], [classif], [descrição], [data], [lanç], [ord], [seq] union all{0}" &
      " select [fech], [grupo], [classif], [descrição], [data], sum([valor])[valor], [lanç], [ord], [seq] from{0}" &
      "(select null[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        null[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpNrFechamento is null and HtrTipo='D'{5}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select null[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 then LdpValor else 0.00 end)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{5}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome)[T2]{0}" &
      "        group by [fech], [grupo], [classif], [descrição], [data], [lanç], [ord], [seq] union all{0}" &
      " select null[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null and HtrTipo='D' union all{0}" &
      " select null[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{5}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select null[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select null[fech], null[grupo], null[classif], null[descrição], null[data],{0}" &
      "        null[valor], null[lanç], 999999[ord], 7[seq] union all{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL DA CONTA'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 8[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null and HtrTipo='D' union all{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 9[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  ''' <summary>
  ''' The SQL slot is empty. The nine format entries line up with the nine columns (fech, grupo,
  ''' classif, descrição, data, valor, lanç, ord, seq) that the analytic queries above return.
  ''' </summary>
  Dim aAnalitico() As String = {"", "---", "I║║N|TD║60|TD║60|T|D║80|V║90|I║║N|I║║N|I║║N", "", "Tag"}

  ''' <summary>
  ''' Holds the same SQL text as aAnaliticoComClassif, with the same ordering by [ord] and [seq],
  ''' and returns the same nine columns.
  ''' </summary>
  Dim aAnaliticoComClassifBackup() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(0)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(0)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select LdpNrFechamento[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 10[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento between 1 and @nrFechamento and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  ''' <summary>
  ''' Has the same layout as aAnaliticoSemClassif, except that the group and subgroup headers come
  ''' only from entries of earlier closings, with no TB_GRP rows merged in. A group whose entries
  ''' all fall in the current closing therefore gets no header row, although its totals still
  ''' appear. Here {3} filters group-level parts and {4} filters subgroup-level parts.
  ''' </summary>
  Dim aAnaliticoSemClassifBackup() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ANTERIOR'[descrição], null[data], sum(LdpValor)[valor], null[lanç], null[ord], 1[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento then LdpValor else 0.00 end)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D'{3}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento then LdpValor else 0.00 end)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<@NrFechamento and HtrTipo='D'{4}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select LdpNrFechamento[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@Nrfechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{4}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select @NrFechamento[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{3}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], null[descrição], null[data],{0}" &
      "        null[valor], null[lanç], 999999[ord], 7[seq] union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL DA CONTA'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 8[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento and HtrTipo='D' union all{0}" &
      " select @NrFechamento[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 9[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and LdpNrFechamento<=@NrFechamento and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  ''' <summary>
  ''' Has the same layout as aAnaliticoPrevio, except that the group and subgroup headers come only
  ''' from closed entries. A group with open entries in the date range but none closed therefore
  ''' shows entries and totals with no header above them. Here {4} and {5} are the group and
  ''' subgroup filters.
  ''' </summary>
  Dim aAnaliticoPrevioBackup() As String = {"declare @Empresa      int={1}{0}" &
      "        @DataDe       date={2}{0}" &
      "        @DataAte      date={3}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL ANTERIOR'[descrição], null[data], sum(LdpValor)[valor], null[lanç], null[ord], 1[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D' union all{0}" &
      " select null[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], G.GrpGrupoId[classif], G.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 then LdpValor else 0.00 end)[valor], null[lanç], G.GrpGrupoId[ord], 2[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select null[fech], null[grupo], LdpGrupoIdContabil[classif], S.GrpNome[descrição], null[data],{0}" &
      "        sum(case when LdpNrFechamento>0 then LdpValor else 0.00 end)[valor], null[lanç], LdpGrupoIdContabil[ord], 3[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 and HtrTipo='D'{5}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select null[fech], null[grupo], null[classif], isnull(PfjNome+' ', '')+isnull(LdpDescricao,'')[descrição], LdpData[data], LdpValor[valor], LdpLancamento[lanç], LdpGrupoIdContabil[ord], 4[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        left  join TB_PFJ    on PfjCadastro=LdpCadastro{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null and HtrTipo='D' union all{0}" &
      " select null[fech], null[grupo], LdpGrupoIdContabil[classif], 'TOTAL SUB-GRUPO '+S.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], LdpGrupoIdContabil[ord], 5[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{5}{0}" &
      "        group by LdpGrupoIdContabil, S.GrpNome union all{0}" &
      " select null[fech], convert(int, LdpGrupoIdContabil/1000)[grupo], null[classif], 'TOTAL GRUPO '+G.GrpNome[descrição], null[data], sum(LdpValor)[valor], null[lanç], G.GrpGrupoId+999[ord], 6[seq] from TB_LDP{0}" &
      "        left  join TB_GRP[S] on S.GrpGrupoId=LdpGrupoIdContabil{0}" &
      "        left  join TB_GRP[G] on G.GrpGrupoId=convert(int, LdpGrupoIdContabil/1000)*1000{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{4}{0}" &
      "        group by convert(int, LdpGrupoIdContabil/1000), G.GrpGrupoId, G.GrpNome union all{0}" &
      " select null[fech], null[grupo], null[classif], null[descrição], null[data],{0}" &
      "        null[valor], null[lanç], 999999[ord], 7[seq] union all{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL DA CONTA'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 8[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null and HtrTipo='D' union all{0}" &
      " select null[fech], null[grupo], null[classif], 'TOTAL ACUMULADO'[descrição], null[data], sum(LdpValor)[valor], null[lanç], 999999[ord], 9[seq] from TB_LDP{0}" &
      "        left  join TB_HTR    on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData<=@DataAte and LdpGrupoIdContabil>0 and HtrTipo='D'{0}" &
      "        order by [ord], [seq], [data], [lanç]"}

  Dim aFechamento() As String = {"begin try{0}" &
      "  begin tran{0}" &
      "    declare @Empresa       int={1}{0}" &
      "            @DataDe        date={2}{0}" &
      "            @DataAte       date={3}{0}" &
      "            @NrFechamento  int=0,{0}" &
      "            @QtLancamentos int=0,{0}" &
      "            @Status        varchar(max)=''{0}{0}" &
      "    select top 1 @NrFechamento=isnull(LdpNrFechamento,0) from TB_LDP where LdpEmpresa=@Empresa order by LdpNrFechamento desc{0}" &
      "    select @QtLancamentos=count(1) from TB_LDP where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil is not null and LdpNrFechamento is null{0}{0}" &
      "    if @QtLancamentos=0{0}" &
      "       set @Status='Nenhum lançamento encontrado'{0}" &
      "    else{0}" &
      "       update TB_LDP set LdpNrFechamento=@NrFechamento+1 from TB_LDP{0}" &
      "              where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil is not null and LdpNrFechamento is null{0}{0}" &
      "    select @Status{0}" &
      "    commit tran{0}" &
      "end try{0}" &
      "begin catch{0}" &
      "  rollback tran{0}" &
      "  select 'Não foi possível realizar o fechamento'{0}" &
      "end catch", "---"}

  ''' <summary>
  ''' Sums the values flagged LdpExclusaoAdm=1 in one closing. When no row matches, sum returns null
  ''' and overwrites the 0.00 start value, so the result is null, not zero. {1} and {2} need
  ''' trailing commas.
  ''' </summary>
  Dim aExclusaoAdm() As String = {"declare @Empresa          int={1}{0}" &
      "        @NrFechamento     int={2}{0}" &
      "        @TotalExclusaoAdm numeric(12,2)=0.00{0}{0}" &
      "select  @TotalExclusaoAdm=sum(LdpValor) from TB_LDP where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento and LdpExclusaoAdm=1{0}" &
      "select  @TotalExclusaoAdm", "---"}

  ''' <summary>
  ''' An HTML page template filled by replacing the bracketed tokens; [L] marks each line end. It
  ''' cannot go through String.Format as it stands, because the CSS braces would be read as format
  ''' items. The &lt;pre&gt; block with a Courier font keeps the dotted label columns aligned, so a
  ''' filled value longer than its slot shifts the rest of that line.
  ''' </summary>
  Dim aAdministracaoSemTaxa() As String = {"<!doctype html>[L]" &
      "<html lang='PT-BR'>[L]" &
      "  <head>[L]" &
      "    <meta charset='UTF-8' />[L]" &
      "    <title>[Codigo]_[NrFech]_ADM</title>[L]" &
      "    <style>[L]" &
      "      @page    {margin: 1cm;}[L]" &
      "      table    {border: 0px solid black; font-size: 12pt; font-family: courier;}[L]" &
      "      * {font-size: 12pt; font-family: courier;}[L]" &
      "    </style>[L]" &
      "  </head>[L]" &
      "  <body>[L]" &
      "<pre>[L]" &
      "            [Nome][L][L]" &
      "            DEMONSTRATIVO DO CALCULO DA ADMINISTRACAO DE [Mes]/[Ano][L][L]" &
      "                                  Conta.:[Fech][L][L]" &
      "================================================================================[L]" &
      "                                  R E S U M O [L]" &
      "================================================================================[L][L]" &
      "            Total Geral da Conta..................: [TotalDaConta][L][L]" &
      "            Despesas Acumuladas...................: [TotalAnterior][L][L]" &
      "            Custo Total da Obra Ate Esta Conta....: [TotalAcumulado][L][L]" &
      "================================================================================[L]" &
      "</pre>[L]" &
      "  </body>[L]" &
      "</html>[L]"}

  ''' <summary>
  ''' Holds the same page frame as aAdministracaoSemTaxa plus a fee section. Its labels present
  ''' [TotalDaConta] minus [TotalExclusaoAdm] as [BaseCalculoAdm]; the template computes nothing
  ''' itself. [BaseCalculoAdm] and [TaxaAdministracao] each appear twice and [ValorAdministracao]
  ''' three times, so every occurrence must be replaced. The 0,00 figures and the tax percentages
  ''' are fixed text.
  ''' </summary>
  Dim aAdministracaoComTaxa() As String = {"<!doctype html>[L]" &
      "<html lang='PT-BR'>[L]" &
      "  <head>[L]" &
      "    <meta charset='UTF-8' />[L]" &
      "    <title>[Codigo]_[NrFech]_ADM</title>[L]" &
      "    <style>[L]" &
      "      @page    {margin: 1cm;}[L]" &
      "      table    {border: 0px solid black; font-size: 12pt; font-family: courier;}[L]" &
      "      * {font-size: 12pt; font-family: courier;}[L]" &
      "    </style>[L]" &
      "  </head>[L]" &
      "  <body>[L]" &
      "<pre>[L]" &
      "            [Nome][L][L]" &
      "            DEMONSTRATIVO DO CALCULO DA ADMINISTRACAO DE [Mes]/[Ano][L][L]" &
      "                                  Conta.:[Fech][L][L]" &
      "=========================================================================[L]" &
      "            Total das Despesas.....................: [TotalDaConta][L]" &
      "-------------------------------------------------------------------------[L]" &
      "        (-) Exclusoes p/Calculo da Administracao...: [TotalExclusaoAdm][L]" &
      "-------------------------------------------------------------------------[L]" &
      "            Base de Calculo das Administracoes.....: [BaseCalculoAdm][L]" &
      "-------------------------------------------------------------------------[L]" &
      "        (-) Total p/Calculo Administracao...: 0.00%              0,00[L]" &
      "-------------------------------------------------------------------------[L]" &
      "            Total p/Calculo Administracao...: [TaxaAdministracao]% [BaseCalculoAdm][L]" &
      "-------------------------------------------------------------------------[L][L]" &
      "            Taxa de Administracao:  0,00%..........:             0,00[L]" &
      "            Taxa de Administracao:[TaxaAdministracao]%...........: [ValorAdministracao][L][L]" &
      "=========================================================================[L]" &
      "            I M P O S T O S[L]" &
      "=========================================================================[L]" &
      "            Taxa Adm........:100,00%[L]" &
      "            ISS.............:( 0,00%)[L]" &
      "            Cofins..........:( 0,00%)[L]" &
      "            PIS.............:( 0,00%)[L]" &
      "            ---------[L]" &
      "Taxa de Administracao: [ValorAdministracao] / 1,0000 = [ValorAdministracao][L]" &
      "=========================================================================[L]" &
      "            A D M I N I S T R A C A O[L]" &
      "=========================================================================[L][L][L][L][L][L][L][L][L][L]" &
      "=========================================================================[L]" &
      "            Total da Administracao.................:[L]" &
      "=========================================================================[L]" &
      "            R E S U M O[L]" &
      "=========================================================================[L]" &
      "            Total Geral da Conta...................: [TotalDaConta][L]" &
      "            Despesas Acumuladas....................: [TotalAnterior][L]" &
      "            Custo Total da Obra Ate Esta Conta.....: [TotalAcumulado][L]" &
      "=========================================================================[L]" &
      "</pre>[L]" &
      "  </body>[L]" &
      "</html>[L]"}

  ''' <summary>
  ''' Builds a statement of open entries. The opening balance adds 'R' values and subtracts every
  ''' other type over closed entries: R 1000 and D 300 give 700. A TB_HTR miss leaves HtrTipo null,
  ''' which falls into the subtraction. Detail rows put 'R' in [débito] and 'D' in [crédito]; any
  ''' other type fills neither. The TOTAL row has ord 1, so it sorts after the null-ord rows, and
  ''' the balance row's null date sorts before dated lines. The column takes its name [histórico]
  ''' from the first SELECT.
  ''' </summary>
  Dim aExtratoPrevio() As String = {"declare @Empresa      int={1}{0}" &
      "        @DataDe       date={2}{0}" &
      "        @DataAte      date={3}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select null[ord], null[data], 'Saldo anterior'[histórico], null[débito], null[crédito], sum(case when HtrTipo='R' then LdpValor else -LdpValor end)[saldo/dia], null[fech], null[hist], null[lanç] from TB_LDP{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento>0 union all{0}" &
      " select null[ord], LdpData[data], isnull(PfjNome+' ','')+isnull(LdpDescricao,'')[descrição], case when HtrTipo='R' then LdpValor else null end[débito],{0}" &
      "        case when HtrTipo='D' then LdpValor else null end[crédito], null[saldo/dia], null[fech], LdpHistorico[hist], LdpLancamento[lanç] from TB_LDP {0}" &
      "        left join TB_PFJ on PfjCadastro=LdpCadastro{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null union all{0}" &
      " select 1[ord], null[data], 'TOTAL'[descrição], sum(case when HtrTipo='R' then LdpValor else 0.00 end)[débito],{0}" &
      "        sum(case when HtrTipo='D' then LdpValor else 0.00 end)[crédito], null[saldo/dia], null[fech], null[hist], null[lanç] from TB_LDP{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpData between @DataDe and @DataAte and LdpGrupoIdContabil>0 and LdpNrFechamento is null{0}" &
      "        order by [ord], [data], [hist], [lanç]"}

  Dim aExtratoFechado() As String = {"declare @Empresa      int={1}{0}" &
      "        @NrFechamento int={2}{0}" &
      "        @AlteradoEm   datetime=SysDateTime(){0}{0}" &
      " select null[ord], null[data], 'Saldo anterior'[histórico], null[débito], null[crédito], sum(case when HtrTipo='R' then LdpValor else -LdpValor end)[saldo/dia], @NrFechamento[fech], null[hist], null[lanç] from TB_LDP{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento<@NrFechamento union all{0}" &
      " select null[ord], LdpData[data], isnull(PfjNome+' ','')+isnull(LdpDescricao,'')[descrição], case when HtrTipo='R' then LdpValor else null end[débito],{0}" &
      "        case when HtrTipo='D' then LdpValor else null end[crédito], null[saldo/dia], @NrFechamento[fech], LdpHistorico[hist], LdpLancamento[lanç] from TB_LDP {0}" &
      "        left join TB_PFJ on PfjCadastro=LdpCadastro{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento union all{0}" &
      " select 1[ord], null[data], 'TOTAL'[descrição], sum(case when HtrTipo='R' then LdpValor else 0.00 end)[débito],{0}" &
      "        sum(case when HtrTipo='D' then LdpValor else 0.00 end)[crédito], null[saldo/dia], @NrFechamento[fech], null[hist], null[lanç] from TB_LDP{0}" &
      "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
      "        where LdpEmpresa=@Empresa and LdpNrFechamento=@NrFechamento{0}" &
      "        order by [ord], [data], [hist], [lanç]"}

  ''' <summary>
  ''' Has nine format entries that line up with the nine statement columns (ord, data, histórico,
  ''' débito, crédito, saldo/dia, fech, hist, lanç).
  ''' </summary>
  Dim aExtrato() As String = {"---", "---", "I║70|D║80|T|V║90|V║90|V2Z║90|I║║N|I║║N|I║║N", "", "Tag"}

  Dim lEmpresa As New List(Of Integer)
  Dim aAdministracao() As String = {"---", "---"}

  Dim wCFJ As New CFJ
  Dim wPFJ As New PFJ
  Dim wGRP As New GRP
  Dim wLDP As New LDP

  Dim wGRP_Contabil As New GRP
  Dim sGrupoIdContabil As String = ""
  Dim lNrFechamento As New List(Of Integer)

  Dim lContasMarcadasCom As New List(Of Integer)

  Dim cIncluir As String = "Incluir"
  Dim cRetirar As String = "Retirar"
  Dim cExcluir As String = "Excluir"

  ''' <summary>
  ''' These texts equal the column aliases that aLancamentos returns. If an alias is renamed there,
  ''' the matching constant must change too, or the names will no longer match.
  ''' </summary>
  Dim cFech As String = "fech"
  Dim cCodigo As String = "código"
  Dim cFavorecido As String = "favorecido"
  Dim cClassifFin As String = "classif FIN"
  Dim cDescricaoFin As String = "descrição classif FIN"
  Dim cClassif As String = "classif"
  Dim cDescricao As String = "descrição"
  Dim cData As String = "data"
  Dim cValor As String = "valor"
  Dim cAdm As String = "adm"

  ''' <summary>
  ''' Lists nine of the aLancamentos column names, leaving out cFech. The order differs from the
  ''' query's column order, starting with código and favorecido and ending with valor and adm.
  ''' </summary>
  Dim aColunas() As String = {cCodigo, cFavorecido, cClassifFin, cDescricaoFin, cClassif, cDescricao, cData, cValor, cAdm}

#End Region

  ''' <summary>
  ''' VB runs the field initializers above before the constructor body, so every template and list
  ''' already exists when InitializeComponent builds the controls.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

End Class
