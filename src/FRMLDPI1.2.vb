Imports System.Linq
Imports SolnoLor.Pagamentos.Febraban

Partial Public Class FRMLDPI1
   Inherits System.Windows.Forms.Form
   ''' <summary>
   ''' Visual Basic runs every field initializer of this class in written order, after the base Form
   ''' constructor and before this body. The query templates and helper objects below therefore
   ''' already exist when InitializeComponent builds the controls. An initializer may read only
   ''' fields declared above it and cannot use any control.
   ''' </summary>
   Public Sub New()
      ' This call is required by the designer.
      InitializeComponent()
   End Sub

   ''' <summary>
   ''' Summary template. {0} closes each line and adds no comma, since plain clauses such as from
   ''' TB_LDP also end with it. {1} is one expression that serves as the [data] column, the group
   ''' key and the descending sort key. {2} is a complete where predicate. The other slots hold a
   ''' divider, one format code per result column (three for data, quant and valor), the
   ''' empty-result message and a title. The TB_PFJ and TB_CFJ joins add no columns but let {2}
   ''' filter on person and account fields.
   ''' </summary>
   Dim aLdpResumo() As String = {"select  {1}[data], count(1)[quant], sum(LdpValor)[valor] from TB_LDP{0}
        left join TB_PFJ on PfjCadastro=LdpCadastro{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        where {2}{0}
        group by {1} order by {1} desc", "---", "D|I|V", "Nenhum lançamento encontrado", "Resumo dos valores"}

   ''' <summary>
   ''' Detail template for payment entries. {1} is the where predicate. {2} is the order-by list,
   ''' applied outside the derived table [T2], so it names the bracketed aliases. The format string
   ''' has 31 codes, one per column in select order, and only valor and obs carry a numeric suffix;
   ''' adding a column means editing both. [envio] takes one character of 'PEN' at position
   ''' fBit(...)+1, so 0 gives P and 1 gives E. [cta.mestre] falls back to the payment account when
   ''' no master is set or no TB_CFJ row joins.
   ''' </summary>
   Dim aLdpSelect() As String = {" select * from{0}
(select null[seq], LdpData[data], LdpLancamento[lançamento], LdpEmpresa[emp], LdpCadastro[cadastro], LdpValor[valor],''[obs], JalviRen.dbo.fCpfCnnpj(PfjPessoa, PfjCpfCnpj)[cpf/cnpj], PfjNome[nome],{0}
        PfjEmail[e-mail], substring('PEN',dbo.fBit(LdpEmailEnvio)+1,1)[envio], LdpSituacao[situação], LdpCtaConta[cta.pagto], LdpRemessa[remessa], LdpLancadoEm[lançado em ], LdpLancadoPor[lançado por],{0}
        LdpLiberadoEm[liberado em], LdpLiberadoPor[liberado por], LdpPagamento[pago em], LdpPagoPor[pago por], LdpMotivoRejeicao[rejeição], ''[obs e-mail], LdpTipoPix[tipo PIX], LdpChavePix[chave PIX],{0}
        LdpContaId[conta], LdpPessoaTitular[pessoa titular], JalviRen.dbo.fCpfCnnpj(LdpPessoaTitular, LdpCpfCnpjTitular)[cpf/cnpj titular], LdpNomeTitular[nome titular],{0}
        isnull(CfjContaMestre, LdpCtaConta)[cta.mestre], LdpVrDesconto[desconto], LdpVrAcrescimo[acréscimo] from TB_LDP{0}
        left join TB_PFJ on PfjCadastro=LdpCadastro{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        where {1}) [T2]{0}
        order by {2}", "---", "I|D|I|TC|I|V║80|T║150|T|T|T|TC|TC|I|I|DH|T|DH|T|D|T|TC|T|TC|T|I|TC|T|T|I|V|V",
                                             "Nenhuma lançamento encontrado", "Tag"}

   ''' <summary>
   ''' Resolves a CPF/CNPJ to the text 'cadastro|conta'. It first takes the lowest group, cadastro
   ''' and account among active people with an active account whose master account is above 0. When
   ''' none qualifies, it takes the first active person alone and conta stays 0. With no active
   ''' person both stay 0, giving '0|0'. {1} must end with its own comma, because the next
   ''' declaration follows with no separator of its own; the same holds for every value placed after
   ''' = in the declare blocks below.
   ''' </summary>
   Dim aCfjSelect() As String = {"declare @PfjCpfCnpj  bigint={1}{0}
        @PfjCadastro int=0,{0}
        @CfjContaId  int=0{0}
select  top 1 @PfjCadastro=PfjCadastro, @CfjContaId=CfjContaId from TB_PFJ{0}
        inner join TB_CFJ on CfjCadastro=PfjCadastro{0}
        where PfjCpfCnpj=@PfjCpfCnpj and PfjSituacao=1 and CfjSituacao=1 and CfjContaMestre>0{0}
        order by PfjGrupo, PfjCadastro, CfjContaId{0}
if @PfjCadastro=0{0}
   select top 1 @PfjCadastro=PfjCadastro from TB_PFJ where PfjCpfCnpj=@PfjCpfCnpj and PfjSituacao=1 order by PfjGrupo, PfjCadastro{0}
select  convert(varchar(9), @PfjCadastro)+'|'+convert(varchar(9), @CfjContaId)", "---"}

   Dim aRelat() As String

   Dim wSelect As String = ""
   Dim wWhere As String = ""
   Dim wWhereRejeitadosLiberar As String = ""
   Dim wWhereRejeitadosExcluir As String = ""
   Dim wOrderBy As String = ""

   ''' <summary>
   ''' Separate instances for each role. Loading data into one, such as the debit account, cannot
   ''' overwrite the fields held by another, such as the favoured account.
   ''' </summary>
   Dim cCTA As New CTA
   Dim cCFJ As New CFJ
   Dim cCfjDebito As New CFJ
   Dim cPfjDebito As New PFJ
   Dim cPfjRef As New PFJ
   Dim cCfjFavorecido As New CFJ
   Dim cPfjPrestador As New PFJ
   Dim cHTR As New HTR
   Dim cGRP As New GRP

   ''' <summary>
   ''' The New pair and the Atual pair are distinct objects. One entry and its guide can be filled
   ''' while the other pair keeps its own values.
   ''' </summary>
   Dim cLdpNovo As New LDP
   Dim cGtrNovo As New GTR

   Dim cLdpAtual As New LDP
   Dim cGtrAtual As New GTR


   Dim aDvwDarfGps() As String = {"Seq|seq|D|I",
                                  "Conta|conta|D|I",
                                  "Cadastro|cadastro|D|I",
                                  "Tipo|tipo|E|T",
                                  "CodigoReceita|cód.receita|C|T",
                                  "Hist|hist|C|T",
                                  "Descricao|descrição|E|T",
                                  "TipoPix|tipo PIX|C|I",
                                  "Prestador|prestador|D|I",
                                  "Nome|nome|E|T",
                                  "CpfCnpj|cpf/cnpj|C|T",
                                  "Telefone|telefone|E|T",
                                  "Apuracao|apuração|C|D",
                                  "Competencia|competência|C|T",
                                  "NumeroReferencia|referência|C|T",
                                  "Vencimento|vencimento|C|D",
                                  "VrPrincipal|principal|D|V",
                                  "VrOutros|outros|D|V",
                                  "VrEncargos|encargos|D|V",
                                  "VrMulta|multa|D|V",
                                  "VrJuros|juros|D|V",
                                  "VrTotal|total|D|V",
                                  "Endereco|endereço|E|T",
                                  "Bairro|bairro|E|T",
                                  "Cidade|cidade|E|T",
                                  "Estado|estado|C|T",
                                  "Cep|cep|C|T",
                                  "GuiaID|ID guia|D|I",
                                  "GuiaExistente|guia existente|E|T",
                                  "Erro|erro|E|T",
                                  "Arquivo|arquivo|E|T"}

   ''' <summary>
   ''' Guides for the DARF/GPS grid, one DarfGps per row. cDarfGps and its CFJ, PFJ and HTR
   ''' companions are separate objects from the payment ones above, so filling a guide leaves the
   ''' loaded payment account and person as they were.
   ''' </summary>
   Dim lDarfGps As New List(Of DarfGps)

   Dim cDarfGps As New DarfGps
   Dim cCfjDarfGps As New CFJ
   Dim cPfjDarfGps As New PFJ
   Dim cHtrDarfGps As New HTR

   ''' <summary>
   ''' Here {0} is the CPF/CNPJ value itself, not a line separator as in the other templates. The
   ''' query returns the first active cadastro for that number, lowest group first, or no row at
   ''' all.
   ''' </summary>
   Dim aSelectPrestador() As String = {
      "select top 1 PfjCadastro from TB_PFJ where PfjCpfCnpj={0} and Pfjsituacao=1 order by PfjGrupo, PfjCadastro",
      "---"}

   Dim lEmpresa As New List(Of String)

   Dim cTagPesquisandoPagamentos As String = "pesquisando pagamentos"
   Dim cTagExibindoPagamentos As String = "exibindo pagamentos"
   Dim cTagGerandoRemessa As String = "gerando remessa"

   Dim lLancamentos As New List(Of Integer)

   ''' <summary>
   ''' Counters that start at zero. Decimal keeps money sums exact, so adding 0.10 ten times gives
   ''' exactly 1.00 with no binary rounding.
   ''' </summary>
   Dim wQuantNaoLiberada As Integer = 0
   Dim wValorNaoLiberado As Decimal = 0

   Dim cINTERROMPER As String = "[interromper]"

   Dim lGrupo As New List(Of String)

   ''' <summary>
   ''' Each dialog is created once with the form and reused, so properties set on it, such as
   ''' FileName, remain in place for its next use.
   ''' </summary>
   Dim Ofd As New OpenFileDialog
   Dim Sfd As New SaveFileDialog

   Dim wDarfGps As String = "DARF/GPS"
   ''' <summary>
   ''' Template for an invoice print link. Its bracketed tokens carry the same names as the Ccm, Nf
   ''' and CodigoVerificacao entries of aDvwNfPrestadores, and the text holds them literally.
   ''' </summary>
   Dim wLinkNf As String = "https://nfe.prefeitura.sp.gov.br/contribuinte/notaprint.aspx?inscricao=[Ccm]&nf=[Nf]&verificacao=[CodigoVerificacao]"

   Dim aArquivosNecessarios() As String =
      {"zxing.dll",
       "zxing.presentation.dll",
       "zxing.presentation.xml",
       "zxing.xml"}

   Dim wErros As String = ""

   Dim wPeriodo As String = ""

   Dim wNomeEmpresa As String = ""

   ''' <summary>
   ''' Finds the one active account of the active person with CPF/CNPJ {1} in group {3}. A null {2}
   ''' matches any bank through isnull. The result is the account id when exactly one account
   ''' qualifies, otherwise the count negated: two accounts give -2, and none gives 0 because -0 is
   ''' 0. The sum of ids equals the id only in the one-account case. {1} to {3} must each end with a
   ''' comma.
   ''' </summary>
   Dim aCfjPesquisarConta() As String =
      {"declare @CpfCnpj bigint={1}{0}
        @Banco   int={2}{0}
        @Grupo   int={3}{0}
        @Quant   int=0,{0}
        @ContaId bigint=0{0}
{0}
select  @Quant=count(1), @ContaId=sum(CfjContaId) from TB_CFJ{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where PfjGrupo=@Grupo and PfjCpfCnpj=@CpfCnpj and PfjSituacao=1 and CfjSituacao=1 and CfjBanco=isnull(@Banco, CfjBanco){0}
{0}
select  case when @Quant=1 then @Contaid else -@Quant end"}

   ''' <summary>
   ''' Titles of the five search kinds. The query arrays below read aPesquisa(0) to aPesquisa(4) in
   ''' their own initializers, and these run in textual order. This array must therefore stay
   ''' declared above them; placed below, it would still be Nothing there and building the form
   ''' would throw a NullReferenceException.
   ''' </summary>
   Dim aPesquisa() As String = {"Contas", "Empresas", "Favorecidos", "Históricos", "Grupos"}

   ''' <summary>
   ''' One entry per aPesquisa title, in the same order. Each entry has nine pipe-separated parts:
   ''' four column headers, the table, then the four database columns behind those headers. In the
   ''' Históricos entry, for example, hist maps to HtrHistorico and alterado em to HtrDtHrAlt. The
   ''' Empresas and Favorecidos entries are identical because both read TB_PFJ.
   ''' </summary>
   Dim aPesquisaCampos() As String =
      {"ID conta|sit|alterado por|alterado em|TB_CFJ|CfjContaId|CfjSituacao|CfjAlteradoPor|CfjAlteradoEm",
       "ID|sit|alterado por|alterado em|TB_PFJ|PfjCadastro|PfjSituacao|PfjAlteradoPor|PfjAlteradoEm",
       "ID|sit|alterado por|alterado em|TB_PFJ|PfjCadastro|PfjSituacao|PfjAlteradoPor|PfjAlteradoEm",
       "hist|sit|alterado por|alterado em|TB_HTR|HtrHistorico|HtrSituacao|HtrUsuarioAlt|HtrDtHrAlt",
       "grupo|sit|alterado por|alterado em|TB_GRP|GrpGrupoId|GrpSituacao|GrpAlteradoPor|GrpAlteradoEm"}

   ''' <summary>
   ''' Account search over TB_CFJ joined to its person. nome prefers CfjNome, then PfjNomeFantasia,
   ''' then PfjNome, and pessoa and cpf/cnpj prefer the account's own values. Agency and account
   ''' append '-dv' only when the digit exists, since '-' plus null is null and isnull turns that
   ''' into ''. So agency 123 with digit 4 reads 123-4, and without a digit it reads 123. {1} is the
   ''' where predicate, and the 15 codes give one per column.
   ''' </summary>
   Dim aContasCfjDvw() As String =
      {"select CfjContaId[ID conta], PfjCadastro[ID], CfjSituacao[sit], PfjCodigo[emp], isnull(CfjNome, isnull(PfjNomeFantasia, PfjNome))[nome], isnull(CfjPessoa, PfjPessoa)[pessoa], isnull(CfjCpfCnpj,{0}
       PfjCpfCnpj)[cpf/cnpj], CfjBanco[banco], convert(varchar(9), CfjAgencia)+isnull('-'+CfjAgenciaDv,'')[agência], convert(varchar(12), CfjConta)+isnull('-'+CfjContaDv,'')[conta],{0}
       CfjTipoConta[tipo], CfjTipoPix[tipo pix], CfjChavePix[chave pix], CfjAlteradoPor[alterado por], convert(smalldatetime, CfjAlteradoEm)[alterado em] from TB_PFJ{0}
       inner join TB_CFJ on CfjCadastro=PfjCadastro{0}
       where {1}{0}
       order by [nome], [ID], [ID conta]", "---", "I|I|I|I|T|TC|TD|I║#000|TD|TD|T|T|T|T|DH", "", aPesquisa(0)}

   ''' <summary>
   ''' Same 15 columns and format codes as aContasCfjDvw, drawn from TB_EPR and TB_CTA. ID and emp
   ''' both show EprEmpresa, and the two PIX columns are null, which keeps the layout identical to
   ''' the TB_CFJ version.
   ''' </summary>
   Dim aContasCtaDvw() As String =
      {"select CtaConta[ID conta], EprEmpresa[ID], CtaSituacao[sit], EprEmpresa[emp], isnull(CtaNome, isnull(EprNomeFantasia, EprNome))[nome], isnull(CtaCedentePessoa, EprPessoa)[pessoa], isnull(CtaCedenteCpfCnpj,{0}
       EprCpfCnpj)[cpf/cnpj], CtaBcoCodigo[banco], convert(varchar(9), CtaAgencia)+isnull('-'+CtaAgenciaDC,'')[agência], convert(varchar(12), CtaBcoConta)+isnull('-'+CtaBcoContaDC,'')[conta],{0}
       CtaTipo[tipo], null[tipo pix], null[chave pix], CtaUsuarioAlt[alterado por], convert(smalldatetime, CtaDtHrAlt)[alterado em] from TB_EPR{0}
       inner join TB_CTA on CtaEmpresa=EprEmpresa{0}
       where {1}{0}
       order by [nome], [ID], [ID conta]", "---", "I|I|I|I|T|TC|TD|I║#000|TD|TD|T|T|T|T|DH", "", aPesquisa(0)}

   ''' <summary>
   ''' Company search over TB_PFJ alone: six columns, six codes. nome prefers the trade name. {1} is
   ''' the only filter, so any group restriction must be part of it.
   ''' </summary>
   Dim aEmpresasDvw() As String =
      {"select PfjCadastro[ID], PfjSituacao[sit], PfjCodigo[cód], isnull(PfjNomeFantasia, PfjNome)[nome], PfjAlteradoPor[alterado por], convert(smalldatetime, PfjAlteradoEm)[alterado em] from TB_PFJ{0}
       where {1}{0}
       order by [nome], [cód], [id]", "---", "I|I|I|T|T|DH", "", aPesquisa(1)}

   ''' <summary>
   ''' Favoured-party search. The left join keeps people who have no account, with null account
   ''' columns. A person with several accounts yields one row per account. The 15 codes match the 15
   ''' columns, and banco again carries the #000 suffix.
   ''' </summary>
   Dim aFavorecidosDvw() As String =
      {"select PfjCadastro[ID], PfjSituacao[sit], PfjCodigo[cód], isnull(PfjNomeFantasia, PfjNome)[nome], PfjPessoa[pessoa], PfjCpfCnpj[cpf/cnpj], CfjContaId[ID conta],{0}
       CfjBanco[banco], convert(varchar(9), CfjAgencia)+isnull('-'+CfjAgenciaDv,'')[agência], convert(varchar(12), CfjConta)+isnull('-'+CfjContaDv,'')[conta],{0}
       CfjTipoConta[tipo], CfjTipoPix[tipo pix], CfjChavePix[chave pix], PfjAlteradoPor[alterado por], PfjAlteradoEm[alterado em] from TB_PFJ{0}
       left join TB_CFJ on CfjCadastro=PfjCadastro{0}
       where {1}{0}
       order by [nome], [cód], [id]", "---", "I|I|I|T|TC|TD|I|I║#000|TD|TD|TC|TC|T|T|DH", "", aPesquisa(2)}

   ''' <summary>
   ''' History search: six columns sorted by history code, with {1} as the only filter.
   ''' </summary>
   Dim aHistoricosDvw() As String =
      {"select HtrHistorico[hist], HtrSituacao[sit], HtrNome[nome], HtrTipo[tipo], HtrUsuarioAlt[alterado por], HtrDtHrAlt[alterado em] from TB_HTR{0}
       where {1}{0}
       order by [hist]", "---", "I|I|T|TC|T|DH", "", aPesquisa(3)}

   ''' <summary>
   ''' Group search: five columns sorted by group id, with {1} as the only filter.
   ''' </summary>
   Dim aGruposDvw() As String =
      {"select GrpGrupoId[grupo], GrpSituacao[sit], GrpNome[nome], GrpAlteradoPor[alterado por], GrpAlteradoEm[alterado em] from TB_GRP{0}
       where {1}{0}
       order by [grupo]", "---", "I|I|T|T|DH", "", aPesquisa(4)}

   Dim wHistoricoCld As Integer = 121
   Dim wHistoricoMtr As Integer = 101
   Dim wHistoricoPfj As Integer = 0

   ''' <summary>
   ''' Group ids start at 0. aExtrato has slots {9} to {11} for the same three kinds, and they
   ''' decide which TB_GRP row each TB_DBT slip joins.
   ''' </summary>
   Dim wGrupoIdCld As Integer = 0
   Dim wGrupoIdMtr As Integer = 0
   Dim wGrupoIdPfj As Integer = 0

   Dim aRelatConf() As String =
      {"declare @LancadoPor   varchar(50)={1}{0}
        @LancadoEmDe  date={2}{0}
        @LancadoEmAte date={3}{0}
        @Where        varchar(max)='{4}',{0}
        @SolicitadoEm datetime=SysDateTime(){0}
{0}
select  LdpLancamento[lanç], LdpData[data], LdpValor[valor], LdpLancadoPor[lançado por], LdpLancadoEm[lançado em], LdpCtaConta[conta pag], CP.CfjBanco[bco pag],{0}
        ltrim(str(CP.CfjAgencia))+isnull('-'+CP.CfjAgenciaDv,'')[ag pag], CP.CfjTipoConta[tp pag], ltrim(str(CP.CfjConta))+isnull('-'+CP.CfjContaDv,'')[cta pag],{0}
        CP.CfjCadastro[cód tit], PT.PfjPessoa[F/J tit], PT.PfjCpfCnpj[cpf/cnpj tit], LdpEmpresa[cód pag], isnull(PP.PfjNomeFantasia, PP.PfjNome)[pagador],{0}
        LdpContaId[conta rec], CR.CfjBanco[bco rec], ltrim(str(CR.CfjAgencia))+isnull('-'+CR.CfjAgenciaDv,'')[ag rec],{0}
        CR.CfjTipoConta[tp rec], ltrim(str(CR.CfjConta))+isnull('-'+CR.CfjContaDv,'')[cta rec], LdpRemessa[remessa], LdpSituacao[sit],{0}
        PR.PfjPessoa[F/J rec], PR.PfjCpfCnpj[cpf/cnpj rec], isnull(CR.CfjCadastro, LdpCadastro)[cód rec], isnull(PR.PfjNomeFantasia, PR.PfjNome)[recebedor],{0}
        LdpNomeTitular[favorecido], LdpPessoaTitular[F/J fav], LdpCpfCnpjTitular[cpf/cnpj fav], LdpHistorico[hist], LdpDescricao[descrição],{0}
        LdpTipoPix[PIX/CD barra], LdpChavePix[pix/conta/cód.barras], LdpGrupoId[classif FIN], GF.GrpNome[descr FIN],{0}
        LdpGrupoIdContabil[classif CTB], GC.GrpNome[descr CTB], null[seq] from TB_LDP{0}
        left join TB_CFJ[CP] on CP.CfjContaId=LdpCtaConta{0}
        left join TB_PFJ[PT] on PT.PfjCadastro=CP.CfjCadastro{0}
        left join TB_PFJ[PP] on PP.PfjCadastro=LdpEmpresa{0}
        left join TB_CFJ[CR] on CR.CfjContaId=LdpContaId and LdpTipoPix in (1, 2, 3, 20){0}
        left join TB_PFJ[PR] on PR.PfjCadastro=isnull(CR.CfjCadastro, LdpCadastro){0}
        left join TB_GRP[GF] on GF.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[GC] on GC.GrpGrupoId=LdpGrupoIdContabil{0}
        where convert(date, LdpLancadoEm) between @LancadoEmDe and @LancadoEmAte and LdpLancadoPor=@LancadoPor and LdpTipoPix>0{4}{0}
        order by LdpEmpresa, LdpLancadoEm, LdpLancamento{0}", "---",
       "I|D|V|T|DH|I|I|TD|TC|TD|I|TC|TD|I|T|I|I|TD|TC|TD|I|TC|TC|TD|I|T|T|TC|TD|I|T|TC|T|TC|T|TC|T|I", "Nenhum lançamento encontrado", "Tag"}

   Dim lOcorrencias As New List(Of String)
   Dim lOcorrenciasPrevistas As New List(Of String)

   Dim isDrag As Boolean = False

   Dim theRectangle As New Rectangle(New Point(0, 0), New Size(0, 0))

   Dim aLdpDelete() As String = {"begin try{0}
  begin tran{0}
    declare @Lancamento int={1}{0}
            @Data       date={2}{0}
            @Historico  smallint={3}{0}
            @Valor      numeric(12,2)={4}{0}
            @TipoPix    tinyint={5}{0}
            @Situacao   tinyint={6}{0}
            @PagoEm     datetime2={7}{0}
            @QtExcluida int=0,{0}
            @Status     varchar(max)=''{0}
{0}
    delete  from TB_LDP where LdpLancamento=@Lancamento and LdpData=@Data and LdpHistorico=@Historico and LdpValor=@Valor and{0}
                              isnull(LdpTipoPix,0)=isnull(@TipoPix,0) and LdpSituacao=@Situacao and LdpPagoEm=@PagoEm{0}
{0}
    select  @QtExcluida=@@RowCount{0}
{0}
    if @QtExcluida=0{0}
       set  @Status='Lançamento não encontrado'{0}
{0}
    select  @Status{0}
    commit  tran{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível excluir o lançamento'{0}
end catch", "---"}

   ''' <summary>
   ''' Sets the classification of entry {1} to {2} and returns an empty string. The result stays
   ''' empty even when no entry has that number, since only an error reaches the catch block with
   ''' its message.
   ''' </summary>
   Dim aLdpUpdateGrupoId() As String = {"begin try{0}
  begin tran{0}
    declare @Lancamento int={1}{0}
            @GrupoId    int={2}{0}
            @AlteradoEm datetime=SysDateTime(){0}
{0}
    update TB_LDP set LdpGrupoId=@GrupoId where LdpLancamento=@Lancamento{0}
    commit tran{0}
    select ''{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível alterar o lançamento'{0}
end catch", "---"}

   ''' <summary>
   ''' Same shape for the company column: {2} becomes LdpEmpresa of entry {1}. The result is empty
   ''' on success or on an unmatched number; a message comes back only on an error.
   ''' </summary>
   Dim aLdpUpdateEmpresa() As String = {"begin try{0}
  begin tran{0}
    declare @Lancamento int={1}{0}
            @Empresa    int={2}{0}
            @AlteradoEm datetime=SysDateTime(){0}
{0}
    update TB_LDP set LdpEmpresa=@Empresa where LdpLancamento=@Lancamento{0}
    commit tran{0}
    select ''{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível alterar o lançamento'{0}
end catch", "---"}

   ''' <summary>
   ''' Lists active classifications whose name matches the LIKE pattern {1}, so any wildcards must
   ''' be inside the quoted value, followed by a comma. {2} is appended after and, so it must be a
   ''' whole predicate. The three codes cover grupo, nome and the constant X column.
   ''' </summary>
   Dim aGrpSelect() As String = {
     "declare @Nome varchar(max)={1}{0}
        @Em   datetime=SysDateTime(){0}
{0}
select  GrpGrupoId[grupo], GrpNome[nome], 'X'[fechar] from TB_GRP{0}
        where GrpSituacao=1 and GrpNome like @Nome and {2}{0}
        order by GrpNome, GrpGrupoId", "---", "TD|T|TC", "Mensagem"}

   ''' <summary>
   ''' Active people of group {2} whose name matches the LIKE pattern {1}, sorted by name and then
   ''' cadastro. {1} and {2} end with commas because the declarations continue. The three codes
   ''' match emp, nome and fechar.
   ''' </summary>
   Dim aPfjSelect() As String = {
     "declare @Nome  varchar(max)={1}{0}
        @Grupo int={2}{0}
        @Em    datetime=SysDateTime(){0}
{0}
select  PfjCadastro[emp], PfjNome[nome], 'X'[fechar] from TB_PFJ{0}
        where PfjSituacao=1 and PfjGrupo=@Grupo and PfjNome like @Nome{0}
        order by PfjNome, PfjCadastro", "---", "TD|T|TC", "Mensagem"}

   ''' <summary>
   ''' Cash-flow report by classification over isnull(LdpPagamento, LdpData) from {3} to {4}. Each
   ''' [WHERE■EMPRESA] token must become a predicate before the batch can parse. Receipts and
   ''' payments cover ids from the TB_OCR value times 100000 up to 99999 more, so 3 gives 300000 to
   ''' 399999. Rows sort by grupo, then seq: top group (1), blank (2), signed subtotal (3), blank
   ''' (4), each classification (5), and a blank at id+999 (6). Four 999999 rows close it: opening
   ''' 1000, receipts 500 and payments -300 close at 1200.
   ''' </summary>
   Dim aBalancete() As String = {
     "declare @Empresa           int={1}{0}
        @EmpresaPesquisada int={2}{0}
        @DataDe            date={3}{0}
        @DataAte           date={4}{0}
        @SaldoDe           numeric(12,2)=0.00,{0}
        @Recebimentos      numeric(12,2)=0.00,{0}
        @Pagamentos        numeric(12,2)=0.00,{0}
        @SaldoAte          numeric(12,2)=0.00,{0}
        @GrupoRecebimentos int,{0}
        @GrupoPagamentos   int{0}
{0}
select  @GrupoRecebimentos=(select top 1 OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMLDPI1-Grupo de Recebimentos')*100000{0}
select  @GrupoPagamentos  =(select top 1 OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMLDPI1-Grupo de Pagamentos')*100000{0}
{0}
select  @SaldoDe=sum(LdpValor*HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData)<@DataDe and isnull(HtrGrupo,'')<>'I'{0}
{0}
select  @Recebimentos=sum(LdpValor*HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and{0}
              LdpGrupoId between @GrupoRecebimentos and (@GrupoRecebimentos+99999){0}
{0}
select  @Pagamentos=sum(LdpValor*HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and{0}
              LdpGrupoId between @GrupoPagamentos and (@GrupoPagamentos+99999){0}
{0}
select  ''[e], T.GrpGrupoId[grupo], T.GrpNome[nome], null[valor], 1[seq], 'x'[fechar] from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[T] on T.GrpTipo=S.GrpTipo and T.GrpGrupo is null and T.GrpSubGrupo is null{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by T.GrpGrupoId, T.GrpNome union all{0}
{0}
select  '', T.GrpGrupoId, '', null, 2, 'x' from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[T] on T.GrpTipo=S.GrpTipo and T.GrpGrupo is null and T.GrpSubGrupo is null{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by T.GrpGrupoId, T.GrpNome union all{0}
{0}
select  '', G.GrpGrupoId, G.GrpNome, sum(LdpValor*case when (HtrTipo='R' and S.GrpTipo=1) or (HtrTipo='D' and S.GrpTipo=2) then +1 else -1 end), 3, 'x' from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[G] on G.GrpTipo=S.GrpTipo and G.GrpGrupo=S.GrpGrupo and G.GrpSubGrupo is null{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by G.GrpGrupoId, G.GrpNome union all{0}
{0}
select  '', G.GrpGrupoId, '', null, 4, 'x' from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[G] on G.GrpTipo=S.GrpTipo and G.GrpGrupo=S.GrpGrupo and G.GrpSubGrupo is null{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by G.GrpGrupoId, G.GrpNome union all{0}
{0}
select  '', GrpGrupoId, GrpNome, sum(LdpValor*case when (HtrTipo='R' and GrpTipo=1) or (HtrTipo='D' and GrpTipo=2) then +1 else -1 end), 5, 'x' from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpGrupoId=LdpGrupoId{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by GrpGrupoId, GrpNome union all{0}
{0}
select  '', G.GrpGrupoId+999, '', null, 6, 'x' from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP[S] on S.GrpGrupoId=LdpGrupoId{0}
        left join TB_GRP[G] on G.GrpTipo=S.GrpTipo and G.GrpGrupo=S.GrpGrupo and G.GrpSubGrupo is null{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where [WHERE■EMPRESA] and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpGrupoId>0{0}
        group by G.GrpGrupoId, G.GrpNome union all{0}
{0}
select  '', 999999, 'SALDO EM '+convert(varchar(10), dateadd(d, -1, @DataDe), 103), @SaldoDe, 1, 'x' union all{0}
select  '', 999999, 'RECEBIMENTOS', @Recebimentos, 2, 'x' union all{0}
select  '', 999999, 'PAGAMENTOS', @Pagamentos, 3, 'x' union all{0}
select  '', 999999, 'SALDO EM '+convert(varchar(10), @DataAte, 103), isnull(@SaldoDe,0.00)+isnull(@Recebimentos,00)+isnull(@Pagamentos,0.00), 4, 'x'{0}
{0}
        order by [grupo], [seq]", "---",
      "T║210|TC║║N|T|V|TC║║N|TC║║N", "", ""}

   ''' <summary>
   ''' Saves an entry. {27}='I' inserts it and returns the new identity followed by '|', such as
   ''' '5120|'. Any other value updates entry {28}, but only while its LdpPagoEm still equals {29}.
   ''' Every save stamps LdpPagoEm with the current time, so a second update from a stale copy finds
   ''' no row and returns '0|' plus the not-found text. Errors roll back and return '0|Não foi
   ''' possível gravar o lançamento'. Text before '|' is the entry number, 0 on failure; text after
   ''' it is empty on success. {1} to {32} end with commas.
   ''' </summary>
   Dim aLdpInsertUpdate() As String = {"begin try{0}
  begin tran{0}
    declare @Data            date={1}{0}
            @Valor           numeric(12,2)={2}{0}
            @Historico       smallint={3}{0}
            @Descricao       varchar(100)={4}{0}
            @CtaConta        int={5}{0}
            @LancadoPor      varchar(50)={6}{0}
            @LiberadoPor     varchar(50)={7}{0}
            @PagoPor         varchar(50)={8}{0}
            @Pagamento       date={9}{0}
            @Situacao        tinyint={10}{0}
            @Empresa         int={11}{0}
            @Cadastro        int={12}{0}
            @TipoPix         tinyint={13}{0}
            @ChavePix        varchar(100)={14}{0}
            @ContaId         int={15}{0}
            @TipoAplicacao   tinyint={16}{0}
            @GrupoId         int={17}{0}
            @Banco           smallint={18}{0}
            @Agencia         int={19}{0}
            @AgenciaDv       varchar(1)={20}{0}
            @TipoConta       tinyint={21}{0}
            @Conta           bigint={22}{0}
            @ContaDv         varchar(5)={23}{0}
            @PessoaTitular   tinyint={24}{0}
            @CpfCnpjTitular  bigint={25}{0}
            @NomeTitular     varchar(60)={26}{0}
            @Operacao        char(1)={27}{0}
            @Lancamento      int={28}{0}
            @PagoEm          datetime2={29}{0}
            @VrDesconto      numeric(12,2)={30}{0}
            @VrAcrescimo     numeric(12,2)={31}{0}
            @GrupoIdContabil int={32}{0}
            @RealizadoEm     datetime=SysDateTime(){0}
{0}
    if @Operacao='I'{0}
       begin{0}
         insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpPagoPor, LdpPagoEm, LdpPagamento, LdpSituacao,{0}
                        LdpEmpresa, LdpCadastro, LdpTipoPix, LdpChavePix, LdpContaId, LdpTipoAplicacao, LdpGrupoId, LdpBanco, LdpAgencia, LdpAgenciaDv, LdpTipoConta, LdpConta, LdpContaDv,{0}
                        LdpPessoaTitular, LdpCpfCnpjTitular, LdpNomeTitular, LdpVrDesconto, LdpVrAcrescimo, LdpGrupoIdContabil){0}
                values (@Data, @Valor, @Historico, @Descricao, @CtaConta, @LancadoPor, @RealizadoEm, @LiberadoPor, @RealizadoEm, @PagoPor, @RealizadoEm, @Pagamento, @Situacao,{0}
                        @Empresa, @Cadastro, @TipoPix, @ChavePix, @ContaId, @TipoAplicacao, @GrupoId, @Banco, @Agencia, @AgenciaDv, @TipoConta, @Conta, @ContaDv,{0}
                        @PessoaTitular, @CpfCnpjTitular, @NomeTitular, @VrDesconto, @VrAcrescimo, @GrupoIdContabil){0}
         select convert(varchar(max), scope_identity())+'|'{0}
       end{0}
    else{0}
       if exists (select 1 from TB_LDP where LdpLancamento=@Lancamento and LdpPagoEm=@PagoEm){0}
          begin{0}
            update TB_LDP set LdpData=@Data, LdpValor=@Valor, LdpHistorico=@Historico, LdpDescricao=@Descricao, LdpCtaConta=@CtaConta, LdpLancadoPor=@LancadoPor, LdpLancadoEm=@RealizadoEm,{0}
                              LdpLiberadoPor=@LiberadoPor, LdpLiberadoEm=@RealizadoEm, LdpPagoPor=@PagoPor, LdpPagoEm=@RealizadoEm, LdpPagamento=@Pagamento, LdpSituacao=@Situacao,{0}
                              LdpEmpresa=@Empresa, LdpCadastro=@Cadastro, LdpTipoPix=@TipoPix, LdpChavePix=@ChavePix, LdpContaId=@ContaId, LdpTipoAplicacao=@TipoAplicacao, LdpGrupoId=@GrupoId,{0}
                              LdpBanco=@Banco, LdpAgencia=@Agencia, LdpAgenciaDv=@AgenciaDv, LdpTipoConta=@TipoConta, LdpConta=@Conta, LdpContaDv=@ContaDv, LdpPessoaTitular=@PessoaTitular,{0}
                              LdpCpfCnpjTitular=@CpfCnpjTitular, LdpNomeTitular=@NomeTitular, LdpVrDesconto=@VrDesconto, LdpVrAcrescimo=@VrAcrescimo, LdpGrupoIdContabil=@GrupoIdContabil{0}
                   where LdpLancamento=@Lancamento{0}
            select convert(varchar(max), @Lancamento)+'|'{0}
          end{0}
       else{0}
          select '0|Alteração não realizada (lançamento não encontrado)'{0}
{0}
    commit tran{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select '0|Não foi possível gravar o lançamento'{0}
end catch{0}", "---"}

   Dim wInsertLdpGtr As String = {"begin Try{0}
  begin tran{0}
    Declare @LdpLancamento        int, {0}
            @LdpData              Date={1}{0}
            @LdpValor             numeric(12, 2) = {2}{0}
            @LdpHistorico         smallint={3}{0}
            @LdpDescricao         varchar(100)={4}{0}
            @LdpCtaConta          int={5}{0}
            @LdpLancadoPor        varchar(50)={6}{0}
            @LdpLiberadoPor       varchar(50)={7}{0}
            @LdpPagoPor           varchar(50)={8}{0}
            @LdpPagamento         date={9}{0}
            @LdpSituacao          tinyint={10}{0}
            @LdpEmpresa           int={11}{0}
            @LdpCadastro          int={12}{0}
            @LdpTipoPix           tinyint={13}{0}
            @GtrGuiaId            int=0,{0}
            @GtrCadastroTomador   int={14}{0}
            @GtrContaId           int={15}{0}
            @GtrFormaPagamento    tinyint={16}{0}
            @GtrTipoDeGuia        varchar(50)={17}{0}
            @GtrCodigoReceita     smallint={18}{0}
            @GtrHistorico         smallint={19}{0}
            @GtrNome              varchar(100)={20}{0}
            @GtrPessoa            tinyint={21}{0}
            @GtrCpfCnpj           bigint={22}{0}
            @GtrEndereco          varchar(100)={23}{0}
            @GtrNumero            int={24}{0}
            @GtrComplemento       varchar(50)={25}{0}
            @GtrBairro            varchar(50)={26}{0}
            @GtrCidade            varchar(50)={27}{0}
            @GtrEstado            char(2)={28}{0}
            @GtrCep               varchar(15)={29}{0}
            @GtrTelefone          varchar(100)={30}{0}
            @GtrApuracao          date={31}{0}
            @GtrCompetencia       date={32}{0}
            @GtrVencimento        date={33}{0}
            @GtrNumeroReferencia  varchar(30)={34}{0}
            @GtrPercentualSimples numeric(5,2)={35}{0}
            @GtrVrReceita         numeric(12,2)={36}{0}
            @GtrVrResiduo         numeric(12,2)={37}{0}
            @GtrVrPrincipal       numeric(12,2)={38}{0}
            @GtrVrEncargos        numeric(12,2)={39}{0}
            @GtrVrOutros          numeric(12,2)={40}{0}
            @GtrVrMulta           numeric(12,2)={41}{0}
            @GtrVrJuros           numeric(12,2)={42}{0}
            @GtrVrTotal           numeric(12,2)={43}{0}
            @GtrSituacao          tinyint={44}{0}
            @GtrAlteradoPor       varchar(50)={45}{0}
            @AlteradoEm           datetime=SysDateTime(){0}
{0}
    insert  TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor,{0}
                    LdpLiberadoEm, LdpPagoPor, LdpPagoEm, LdpPagamento, LdpSituacao, LdpEmpresa, LdpCadastro, LdpTipoPix){0}
            values (@LdpData, @LdpValor, @LdpHistorico, @LdpDescricao, @LdpCtaConta, @LdpLancadoPor, @AlteradoEm, @LdpLiberadoPor,{0}
                    @AlteradoEm, @LdpPagoPor, @AlteradoEm, @LdpPagamento, @LdpSituacao, @LdpEmpresa, @LdpCadastro, @LdpTipoPix){0}
{0}
    set @LdpLancamento=scope_identity(){0}
    select top 1 @GtrGuiaId=GtrGuiaId from TB_GTR order by GtrGuiaId desc{0}
    set @GtrGuiaId+=1{0}
{0}
    insert  TB_GTR (GtrGuiaId, GtrLancamento, GtrCadastroTomador, GtrContaId, GtrFormaPagamento, GtrTipoDeGuia, GtrCodigoReceita, GtrHistorico, GtrNome, GtrPessoa, GtrCpfCnpj, GtrEndereco,{0}
                    GtrNumero, GtrComplemento, GtrBairro, GtrCidade, GtrEstado, GtrCep, GtrTelefone, GtrApuracao, GtrCompetencia, GtrVencimento, GtrNumeroReferencia, GtrPercentualSimples,{0}
                    GtrVrReceita, GtrVrResiduo, GtrVrPrincipal, GtrvrEncargos, GtrVrOutros, GtrVrMulta, GtrVrJuros, GtrvrTotal, GtrSituacao, GtrAlteradoPor, GtrAlteradoEm){0}
            values (@GtrGuiaId, @LdpLancamento, @GtrCadastroTomador, @GtrContaId, @GtrFormaPagamento, @GtrTipoDeGuia, @GtrCodigoReceita, @GtrHistorico, @GtrNome, @GtrPessoa, @GtrCpfCnpj, @GtrEndereco,{0}
                    @GtrNumero, @GtrComplemento, @GtrBairro, @GtrCidade, @GtrEstado, @GtrCep, @GtrTelefone, @GtrApuracao, @GtrCompetencia, @GtrVencimento, @GtrNumeroReferencia, @GtrPercentualSimples,{0}
                    @GtrVrReceita, @GtrVrResiduo, @GtrVrPrincipal, @GtrVrEncargos, @GtrVrOutros, @GtrVrMulta, @GtrVrJuros, @GtrVrTotal, @GtrSituacao, @GtrAlteradoPor, @AlteradoEm){0}
{0}
	select @GtrGuiaId{0}
  commit tran{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select -1{0}
end catch{0}"}(0)

   ''' <summary>
   ''' Looks for a guide matching cadastro {1}'s pessoa and CPF/CNPJ, the payment form, the revenue
   ''' code and three dates. A null on either side of a date becomes today, so null matches null and
   ''' also a stored date of today. With {7} of 150.00, the result is 150.00 when a guide has that
   ''' principal. Otherwise it is another matching guide's principal, such as 120.00, and 0.00 when
   ''' no guide matches at all.
   ''' </summary>
   Dim wSelectGtr As String =
      {"declare @Cadastro       int={1}{0}
        @FormaPagamento tinyint={2}{0}
        @CodigoReceita  smallint={3}{0}
        @Apuracao       date={4}{0}
        @Competencia    date={5}{0}
        @Vencimento     date={6}{0}
        @VrPrincipal    numeric(12,2)={7}{0}
        @VrEncontrado   numeric(12,2)=0.00,{0}
        @Hoje           date=SysDateTime(){0}
{0}
if exists (select top 1 'S' from TB_GTR left join TB_PFJ on PfjCadastro=@Cadastro where GtrPessoa=PfjPessoa and GtrCpfCnpj=PfjCpfCnpj and{0}
                  GtrFormaPagamento=@FormaPagamento and GtrCodigoReceita=@CodigoReceita and isnull(GtrApuracao, @Hoje)=isnull(@Apuracao, @Hoje) and{0}
                  isnull(GtrCompetencia, @Hoje)=isnull(@Competencia, @Hoje) and isnull(GtrVencimento, @Hoje)=isnull(@Vencimento, @Hoje) and GtrVrPrincipal=@VrPrincipal){0}
   select top 1 @VrEncontrado=GtrVrPrincipal from TB_GTR left join TB_PFJ on PfjCadastro=@Cadastro where GtrPessoa=PfjPessoa and GtrCpfCnpj=PfjCpfCnpj and{0}
          GtrFormaPagamento=@FormaPagamento and GtrCodigoReceita=@CodigoReceita and isnull(GtrApuracao, @Hoje)=isnull(@Apuracao, @Hoje) and{0}
          isnull(GtrCompetencia, @Hoje)=isnull(@Competencia, @Hoje) and isnull(GtrVencimento, @Hoje)=isnull(@Vencimento, @Hoje) and GtrVrPrincipal=@VrPrincipal{0}
else{0}
   select top 1 @VrEncontrado=GtrVrPrincipal from TB_GTR left join TB_PFJ on PfjCadastro=@Cadastro where GtrPessoa=PfjPessoa and GtrCpfCnpj=PfjCpfCnpj and{0}
          GtrFormaPagamento=@FormaPagamento and GtrCodigoReceita=@CodigoReceita and isnull(GtrApuracao, @Hoje)=isnull(@Apuracao, @Hoje) and{0}
          isnull(GtrCompetencia, @Hoje)=isnull(@Competencia, @Hoje) and isnull(GtrVencimento, @Hoje)=isnull(@Vencimento, @Hoje){0}
select  @VrEncontrado"}(0)

   Dim aAplicacoes() As String =
      {"declare @CtaConta      int={1}{0}
        @Empresa       int={2}{0}
        @Data          date={3}{0}
        @Historico     int=NULL,{0}
        @HistoricoCld  int=121,{0}
        @HistoricoMtr  int=101,{0}
        @HistoricoPfj  int=NULL,{0}
        @SaldoLDP      numeric(12,2)=0.00,{0}
        @SaldoDBT      numeric(12,2)=0.00,{0}
        @Saldo         numeric(12,2)=0.00,{0}
        @AplicComBaixa numeric(12,2)=0.00,{0}
        @AplicSemBaixa numeric(12,2)=0.00{0}
{0}
select  @SaldoLDP=sum(LdpValor*HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        where LdpCtaConta=@CtaConta and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and isnull(LdpPagamento, LdpData)<=@Data{0}
{0}
{0}
select  @SaldoDBT=sum(DbtVrPagamento) from TB_DBT{0}
        left join TB_CFJ    on CfjContaId=DbtConta{0}
        left join TB_PFJ[E] on E.PfjCadastro=CfjCadastro{0}
        where DbtConta=@CtaConta and DbtSituacao=2 and{0}
              isnull(DbtCredito, DbtPagamento)<=@Data and E.PfjCadastro=isnull(@Empresa, E.PfjCadastro) and{0}
                                 case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end={0}
              isnull(@Historico, case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end){0}
{0}
set     @Saldo=isnull(@SaldoLDP, 0.00)+isnull(@SaldoDBT, 0.00){0}
{0}
select  @AplicComBaixa=sum(LdpValor*(-HtrMultiplicador)) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpCtaConta=@CtaConta and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and LdpData<=@Data and LdpTipoAplicacao>0 and GrpNome like '%livre%'{0}
{0}
select  @AplicSemBaixa=sum(LdpValor*(-HtrMultiplicador)) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpCtaConta=@CtaConta and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and LdpData<=@Data and LdpTipoAplicacao>0 and GrpNome not like '%livre%'{0}
{0}
select  @CtaConta[conta], 'S-Saldo em '+convert(varchar(10), @Data, 103)[saldo/aplicações], @Saldo[valor], 'x'[fechar] union all{0}
select  @CtaConta[conta], 'B-Aplic.c/baixa.aut'[saldo/aplicações], @AplicComBaixa[valor], 'x'[fechar] union all{0}
select  @CtaConta[conta], 'D-Disponível'[saldo/aplicações], isnull(@Saldo,0.00)+isnull(@AplicComBaixa,0.00)[valor], 'x'[fechar] union all{0}
select  @CtaConta[conta], 'N-Aplic.s/baixa.aut'[saldo/aplicações], @AplicSemBaixa[valor], 'x'[fechar] union all{0}
select  @CtaConta[conta], 'T-Total'[saldo/aplicações], isnull(@Saldo,0.00)+isnull(@AplicComBaixa,00)+isnull(@AplicSemBaixa,0.00)[valor], 'x'[fechar] union all{0}
select  LdpCtaConta[conta], GrpNome[saldo/aplicações], sum(LdpValor*(-HtrMultiplicador))[valor], 'x'[fechar] from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpCtaConta=@CtaConta and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and LdpData<=@Data and LdpTipoAplicacao>0{0}
        group by LdpCtaConta, GrpNome", "---", "I|T|V║85|TC", "", "Aplicações"}

   Dim aSaldoContas() As String =
      {"declare @Data date={1}{0}
 select [conta], [emp], [empresa], [saldo], [apl c/bx aut], [saldo]+[apl c/bx aut][disponível], [apl s/bx aut],{0}
        [saldo]+[apl c/bx aut]+[apl s/bx aut][saldo + apl] from{0}
(select [conta], [emp], [empresa], sum([saldo])[saldo], sum([apl c/bx aut])[apl c/bx aut], sum([apl s/bx aut])[apl s/bx aut] from{0}
(select LdpCtaConta[conta], CfjCadastro[emp], PfjNome[empresa], sum(LdpValor*HtrMultiplicador)[saldo], 0.00[apl c/bx aut], 0.00[apl s/bx aut] from TB_LDP{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpData<=@Data{0}
        group by LdpCtaConta, CfjCadastro, PfjNome union all{0}
 select LdpCtaConta[conta], CfjCadastro[emp], PfjNome[empresa], 0.00[saldo], sum(LdpValor*-HtrMultiplicador)[apl c/bx aut], 0.00[apl s/bx aut] from TB_LDP{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpData<=@Data and HtrGrupo='I' and GrpNome like '%livre%'{0}
        group by LdpCtaConta, CfjCadastro, PfjNome union all{0}
 select LdpCtaConta[conta], CfjCadastro[emp], PfjNome[empresa], 0.00[saldo], 0.00[apl c/bx aut], sum(LdpValor*-HtrMultiplicador)[apl s/bx aut] from TB_LDP{0}
        left join TB_CFJ on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        left join TB_GRP on GrpTipo=99 and GrpGrupo=1 and GrpSubGrupo=LdpTipoAplicacao{0}
        where LdpData<=@Data and HtrGrupo='I' and GrpNome not like '%livre%'{0}
        group by LdpCtaConta, CfjCadastro, PfjNome)[T1]{0}
        group by [conta], [emp], [empresa])[T2]{0}
        order by [disponível], [conta]", "---", "I|TC|T|V║90|V║90|V║90|V║90|V║90", "", "Tag"}

   ''' <summary>
   ''' Statement of account {1} from {4} to {5} by isnull(LdpPagamento, LdpData); a null {2} or {3}
   ''' means every company or history. The first row is the balance up to the day before, from
   ''' entries plus paid TB_DBT slips. A positive balance shows under [débito], the column that also
   ''' receives multiplier-1 entries, and a negative one shows unsigned under [crédito]. Prefix 42
   ''' reads 'Pref 0042 ' and 12345 reads 'Pref 12345 '. The F join matches no row, so slip names
   ''' come from TB_CLD or TB_MTR. Undated Aplicado (only without {3}) and Total rows sort last.
   ''' </summary>
   Dim aExtrato() As String =
      {"declare @CtaConta      int={1}{0}
        @Empresa       int={2}{0}
        @Historico     int={3}{0}
        @DataDe        date={4}{0}
        @DataAte       date={5}{0}
        @HistoricoCld  int={6}{0}
        @HistoricoMtr  int={7}{0}
        @HistoricoPfj  int={8}{0}
        @GrupoIdCld    int={9}{0}
        @GrupoIdMtr    int={10}{0}
        @GrupoIdPfj    int={11}{0}
        @DataAnterior  date,{0}
        @Credito       numeric(12,2)=null,{0}
        @Debito        numeric(12,2)=null,{0}
        @SaldoAntLDP   numeric(12,2)=0.00,{0}
        @SaldoAntDBT   numeric(12,2)=0.00,{0}
        @SaldoAnterior numeric(12,2)=0.00,{0}
        @Aplicacoes    numeric(12,2)=0.00{0}
{0}
 select @DataAnterior=dateadd(d, -1, @DataDe){0}
{0}
 select @SaldoAntLDP=sum(LdpValor*HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        where LdpCtaConta=@CtaConta and isnull(LdpPagamento, LdpData)<=@DataAnterior and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and LdpHistorico=isnull(@Historico, LdpHistorico){0}
{0}
 select @SaldoAntDBT=sum(DbtVrPagamento) from TB_DBT{0}
        left join TB_CFJ    on CfjContaId=DbtConta{0}
        left join TB_PFJ[E] on E.PfjCadastro=CfjCadastro{0}
        where DbtConta=@CtaConta and DbtSituacao=2 and{0}
              isnull(DbtCredito, DbtPagamento)<=@DataAnterior and E.PfjCadastro=isnull(@Empresa, E.PfjCadastro) and{0}
                                 case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end={0}
              isnull(@Historico, case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end){0}
{0}
 set @SaldoAnterior=isnull(@SaldoAntLDP, 0.00)+isnull(@SaldoAntDBT, 0.00){0}
 select @Aplicacoes=sum(LdpValor*-HtrMultiplicador) from TB_LDP{0}
        left join TB_HTR on HtrHistorico=LdpHistorico{0}
        where LdpCtaConta=@CtaConta and isnull(LdpPagamento, LdpData)<=@DataAte and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and HtrGrupo='I' and @Historico is null{0}
{0}
 if @SaldoAnterior>0 set @Credito=@SaldoAnterior{0}
 if @SaldoAnterior<0 set @Debito=-@SaldoAnterior{0}
 select * from{0}
(select 'B'[alt], null[exc], @DataAnterior[data], null[emp], null[hist], 'Saldo em '+convert(varchar(10), @DataAnterior, 103)[descrição],{0}
		  @Credito[débito], @Debito[crédito], @SaldoAnterior[saldo], null[sit], null[tip], null[cód], null[favorecido], null[class],{0}
        null[classificação], null[fav], null[empresa], null[lanç], null[ID guia], null[apuração], null[usuário alt], null [última alt], null[seq] union all{0}
 select case when HtrRestritoSistema=1 then '' else 'A' end[alt], case when HtrRestritoSistema=1 then '' else 'E' end[exc], isnull(LdpPagamento, LdpData)[data], LdpEmpresa[emp],{0}
        LdpHistorico[hist], isnull('Pref '+case when LdpPrefixo<=9999 then replace(str(LdpPrefixo, 4), ' ', '0') else convert(varchar(18), LdpPrefixo) end+' ', '')+{0}
        iif(isnull(LdpDeposito, 0)=0, '', 'RD '+ltrim(str(LdpDeposito))+' ')+isnull(isnull(LdpDescricao+' ', ''), '')+isnull(F.PfjNome, '')[descrição],{0}
        case when HtrMultiplicador=1 then LdpValor else null end[débito], case when HtrMulTiplicador=1 then null else LdpValor end[crédito], null[saldo],{0}
        LdpSituacao[sit], LdpTipoPix[tip], isnull(LdpContrato, isnull(MtrPrefixo, isnull(MtrExPrefixo, isnull(GtrCodigoReceita, null))))[cód],{0}
        isnull(F.PfjNome, isnull(CldNomeFantasia, isnull(CldNome, MtrNome)))[favorecido], LdpGrupoId[class], GrpNome[classificação],{0}
        isnull(LdpCadastro, isnull(LdpContrato, LdpMatricula))[fav], E.PfjNome[empresa], LdpLancamento[lanç], GtrGuiaId[ID guia],{0}
        isnull(GtrApuracao, GtrCompetencia)[apuração], LdpPagoPor[usuário alt], LdpPagoEm[última alt], null[seq] from TB_LDP[L]{0}
        left join TB_CFJ    on CfjContaId=LdpCtaConta{0}
        left join TB_PFJ[E] on E.PfjCadastro=LdpEmpresa{0}
        left join TB_PFJ[F] on F.PfjCadastro=LdpCadastro{0}
        left join TB_CLD    on CldContrato=LdpContrato{0}
        left join TB_MTR    on MtrMatricula=LdpMatricula{0}
        left join TB_GTR    on GtrLancamento=LdpLancamento{0}
        left join TB_HTR    on HtrHistorico=LdpHistorico{0}
        left join TB_GRP    on GrpGrupoId=LdpGrupoId{0}
        where LdpCtaConta=@CtaConta and isnull(LdpPagamento, LdpData) between @DataDe and @DataAte and LdpEmpresa=isnull(@Empresa, LdpEmpresa) and LdpHistorico=isnull(@Historico, LdpHistorico) union all{0}
 select null[alt], null[exc], isnull(DbtCredito, DbtPagamento)[data], E.PfjCadastro[emp],{0}
        HtrHistorico[hist], HtrDescricao+' boleto '+ltrim(str(DbtDocumento))[descrição],{0}
        DbtVrPagamento[débito], null[crédito], null[saldo],{0}
        DbtFormaPagamento[sit], null[tip], isnull(CldContrato, isnull(MtrPrefixo, isnull(MtrExPrefixo, null)))[cód],{0}
        isnull(F.PfjNome, isnull(CldNomeFantasia, isnull(CldNome, MtrNome)))[favorecido], GrpGrupoId[class], GrpNome[classificação],{0}
        isnull(F.PfjCadastro, isnull(CldContrato, MtrMatricula))[fav], E.PfjNome[empresa], DbtDocumento[lanç], null[ID guia],{0}
        null[apuração], DbtUsuarioPgt[usuário alt], DbtDtHrPgt[última alt], null[seq] from TB_DBT{0}
        left join TB_FTR    on FtrFatura=DbtDocumento{0}
        left join TB_FTM    on FtmNumero=DbtDocumento{0}
        left join TB_CFJ    on CfjContaId=DbtConta{0}
        left join TB_PFJ[E] on E.PfjCadastro=CfjCadastro{0}
        left join TB_PFJ[F] on F.PfjCadastro<>F.PfjCadastro -- █ reservado para TB_DBT DbtTipo=3{0}
        left join TB_CLD    on CldContrato=FtrContrato{0}
        left join TB_MTR    on MtrMatricula=FtmMatricula{0}
        left join TB_HTR    on HtrHistorico=case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end{0}
        left join TB_GRP    on GrpGrupoId=case when DbtTipo=1 then @GrupoIdCld when DbtTipo=2 then @GrupoIdMtr else @GrupoIdPfj end{0}
        where DbtConta=@CtaConta and DbtSituacao=2 and{0}
              isnull(DbtCredito, DbtPagamento) between @DataDe and @DataAte and E.PfjCadastro=isnull(@Empresa, E.PfjCadastro) and{0}
                                 case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end={0}
              isnull(@Historico, case when DbtTipo=1 then @HistoricoCld when DbtTipo=2 then @HistoricoMtr else @HistoricoPfj end) union all{0}
 select null[alt], null[exc], null[data], null[emp], null[hist], 'Aplicado'[descrição], null[débito], null[crédito],{0}
		  @Aplicacoes[saldo], null[sit], null[tip], null[cód], null[favorecido], null[class], null[classificação], null[fav], null[empresa], null[lanç],{0}
        null[ID guia], null[apuração], null[usuário alt], null [última alt], null[seq] where @Historico is null union all{0}
 select null[alt], null[exc], null[data], null[emp], null[hist], 'Total'[descrição], null[débito], null[crédito],{0}
		  null[saldo], null[sit], null[tip], null[cód], null[favorecido], null[class], null[classificação], null[fav], null[empresa], null[lanç],{0}
        null[ID guia], null[apuração], null[usuário alt], null [última alt], null[seq])[T1]{0}
        order by case when [data] is null then 2 else 1 end, [data], case when [débito]>0 then 1 else 2 end, [hist], [sit], [lanç]", "---",
       "TC║25║N|TC║25║N|D|TC|TC|T║80|V║90|V║90|V2Z║90|TC║60|TC║60|TC|T║80║N|I║60║N|T║║N|I║60║N|T║80║N|I║║N|I║║N|D║║N|T║║N|DH║║N|I║║N", "Mens", "Tag"}

   ''' <summary>
   ''' Master accounts (the account itself when no master is set) that have entries in situation 3
   ''' with LdpTipoPix from 20 to 25, one row each, ascending. {1} sits right before between, so a
   ''' prefix such as not followed by a space selects the types outside that range, and an empty
   ''' value keeps it.
   ''' </summary>
   Dim wCfjSelectGerarRemessa As String =
      {"select isnull(CfjContaMestre, CfjContaId)[conta] from TB_LDP{0}
       left join TB_CFJ on CfjContaId=LdpCtaConta{0}
       where LdpSituacao=3 and LdpTipoPix {1}between 20 and 25{0}
       group by isnull(CfjContaMestre, CfjContaId){0}
       order by [conta]"}(0)

   ''' <summary>
   ''' Active accounts of active people in group {1}, in ascending order. {1} must end with a comma
   ''' because another declaration follows it.
   ''' </summary>
   Dim wCfjSelectOutrasSituacoes As String =
      {"declare @Grupo int={1}{0}
        @Em    datetime=SysDateTime(){0}
{0}
select  CfjContaId[conta] from TB_CFJ{0}
        left join TB_PFJ on PfjCadastro=CfjCadastro{0}
        where CfjSituacao=1 and PfjSituacao=1 and PfjGrupo=@Grupo{0}
        order by [conta]"}(0)

   ''' <summary>
   ''' Column map for service-provider invoices, in the same 'Field|header|X|Y' layout as
   ''' aDvwDarfGps, with 14 entries.
   ''' </summary>
   Dim aDvwNfPrestadores() As String = {"Seq|seq|D|I",
                                     "Data|data|C|D",
                                     "Nome|nome|E|T",
                                     "Cpf|cpf|C|T",
                                     "Cnpj|cnpj|C|T",
                                     "Ccm|ccm|D|T",
                                     "Nf|nf|D|I",
                                     "CodigoVerificacao|cód.verif|E|T",
                                     "CanceladaEm|canc em|C|D",
                                     "Valor|valor|D|V",
                                     "TipoPix|tp|E|T",
                                     "ChavePix|chave pix|E|T",
                                     "Obs|obs|E|T",
                                     "LinkNf|NF|E|T"}

   ''' <summary>
   ''' Print layout in the five-slot form of the query arrays, but with no SQL. The format string
   ''' holds 14 codes, one per aDvwNfPrestadores entry in the same order. The last code, L║NF,
   ''' belongs to LinkNf, whose header is NF, and the final slot is the title.
   ''' </summary>
   Dim aDvwNfPrestadoresImpressao() As String = {"",
                                                 "",
                                                 "I║║N|D|T|T|T|T|I|T║║N|D║║N|V|T|T║300|T|L║NF",
                                                 "",
                                                 "NFs de Prestadores"}

   ''' <summary>
   ''' Debits the deposit's history-201 entry against a negative balance. It acts only if that entry
   ''' still holds the given deposit, prefix, value, situation and matricula, and
   ''' dbo.fSaldoMotorista for today equals {4}, with nulls as 0; otherwise it returns 'Lançamento
   ''' alterado ou inexistente'. A 501 card debit at least as large as the debt only sets a flagged
   ''' status. A smaller one is netted first and zeroed, so the later plain ifs skip. Without one,
   ''' balance -30 against credit 100 leaves 70 plus a new 502 entry of 30, and the status is
   ''' 'debitado|0.00|70.00'.
   ''' </summary>
   Dim aLdpDebitar() As String = {"begin try{0}
  begin tran{0}
    declare @CredContaL   int={1}{0}
            @Deposito     int={2}{0}
            @Prefixo      int={3}{0}
            @Saldo        numeric(12,2)={4}{0}
            @Valor        numeric(12,2)={5}{0}
            @Situacao     tinyint={6}{0}
            @Matricula    int={7}{0}
            @AlteradoPor  varchar(50)={8}{0}
            @AlteradoEm   datetime=SysDateTime(),{0}
            @ExisteLDP    char(1)='N',{0}
            @LdpDeposito  int,{0}
            @LdpPrefixo   int,{0}
            @SaldoAtual   numeric(12,2)=0.00,{0}
            @CredContaV   numeric(12,2)=0.00,{0}
            @LdpSituacao  tinyint,{0}
            @LdpMatricula int,{0}
            @LdpEmpresa   int,{0}
            @CredContaH   smallint=201,{0}
            @DebFichaH    smallint=501,{0}
            @DebFichaL    int=0,{0}
            @DebFichaD    varchar(100)='Débito na ficha',{0}
            @DebFichaV    numeric(12,2)=0.00,{0}
            @CredFichaH   smallint=502,{0}
            @CredFichaL   int=0,{0}
            @CredFichaD   varchar(100)='Crédito na ficha',{0}
            @CredFichaV   numeric(12,2)=0.00,{0}
            @eLiberado    tinyint=2,{0}
            @Status       varchar(max)=''{0}
{0}
    select  @DebFichaD=HtrNome  from TB_HTR where HtrHistorico=@DebFichaH{0}
    select  @CredFichaD=HtrNome from TB_HTR where HtrHistorico=@CredFichaH{0}
{0}
    select  top 1 @DebFichaL=LdpLancamento,  @DebFichaV=LdpValor  from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@DebFichaH  order by LdpLancamento desc{0}
    select  top 1 @CredFichaL=LdpLancamento, @CredFichaV=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@CredFichaH order by LdpLancamento desc{0}
{0}
    select  @ExisteLdp='S', @LdpDeposito=LdpDeposito, @LdpPrefixo=LdpPrefixo, @SaldoAtual=dbo.fSaldoMotorista(@Matricula, convert(date, @AlteradoEm)),{0}
            @CredContaV=LdpValor, @LdpSituacao=LdpSituacao, @LdpMatricula=LdpMatricula, @LdpEmpresa=LdpEmpresa from TB_LDP{0}
            where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
{0}
    if @ExisteLdp='S' and isnull(@LdpDeposito, 0)=isnull(@Deposito, 0) and isnull(@LdpPrefixo, 0)=isnull(@Prefixo, 0) and isnull(@SaldoAtual, 0)=isnull(@Saldo, 0) and{0}
       isnull(@CredContaV, 0)=isnull(@Valor, 0) and isnull(@LdpSituacao, 0)=isnull(@Situacao, 0) and isnull(@LdpMatricula, 0)=isnull(@Matricula, 0){0}
       begin{0}
          if @Saldo<0.00 and abs(@Saldo)<@DebFichaV{0}
             begin{0}
               set @Status='(*) RD com DÉBITO NA FICHA (<)'{0}
               -- set @DebFichaV-=abs(@Saldo){0}
               -- set @Saldo=0.00{0}
               -- update TB_LDP set LdpValor=@DebFichaV, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@DebFichaL{0}
             end{0}
          if @Saldo<0.00 and abs(@Saldo)=@DebFichaV{0}
             begin{0}
               set @Status='(*) RD com DÉBITO NA FICHA (=)'{0}
               -- set @DebFichaV=0.00{0}
               -- set @Saldo=0.00{0}
               -- delete TB_LDP LdpLancamento=@DebFichaL{0}
             end{0}
----------------------------------------------------------------------------------------------------------------------------{0}
          if @Saldo<0.00 and abs(@Saldo)>@DebFichaV and @DebFichaV>0.00{0}
             begin{0}
               if @CredContaV>@DebFichaV{0}
                  begin{0}
                    set @CredContaV-=@DebFichaV{0}
                    update TB_LDP set LdpValor=@CredContaV, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm{0}
                           where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
                    delete from TB_LDP where LdpLancamento=@DebFichaL and LdpHistorico=@DebFichaH and LdpValor=@DebFichaV{0}
                    set @Saldo+=@DebFichaV{0}
                    set @DebFichaV=0.00{0}
                    set @Status='debitado parcialmente|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
                  end{0}
               if @CredContaV=@DebFichaV{0}
                  begin{0}
                    delete from TB_LDP where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH and LdpValor=@CredContaV{0}
                    delete from TB_LDP where LdpLancamento=@DebFichaL  and LdpHistorico=@DebFichaH  and LdpValor=@DebFichaV{0}
                    set @Saldo+=@DebFichaV{0}
                    set @CredContaV=0.00{0}
                    set @DebFichaV=0.00{0}
                    set @Status='debitado parcialmente|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
                  end{0}
               if @CredContaV<@DebFichaV{0}
                  if @CredContaV>0.00{0}
                     begin{0}
                       set @DebFichaV-=@CredContaV{0}
                       update TB_LDP set LdpValor=@DebFichaV, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm{0}
                              where LdpLancamento=@DebFichaL and LdpHistorico=@DebFichaH{0}
                       delete from TB_LDP where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH and LdpValor=@CredContaV{0}
                       set @Saldo+=@CredContaV{0}
                       set @CredContaV=0.00{0}
                       set @Status='debitado parcialmente|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
                     end{0}
                  else{0}
                     set @Status='(*) RD com DÉB.FICHA sem CRÉD.CONTA (>)'{0}
             end{0}
----------------------------------------------------------------------------------------------------------------------------{0}
          if @Saldo<0.00 and @CredContaV>0.00 and @Status=''{0}
             if abs(@Saldo)<@CredContaV{0}
                begin{0}
                  set @CredContaV-=abs(@Saldo){0}
                  update TB_LDP set LdpValor=@CredContaV where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
                  insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm,{0}
                                 LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}
                         values (@Deposito, convert(date, @AlteradoEm), abs(@Saldo), @CredFichaH, @CredFichaD, @LdpEmpresa, @Matricula, @Prefixo, @AlteradoPor, @AlteradoEm,
                                 @AlteradoPor, @AlteradoEm, @eLiberado, @LdpEmpresa){0}
                  set @Saldo=0.00{0}
                  set @Status='debitado|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
                end{0}
             else{0}
                begin{0}
                  set @Saldo+=@CredContaV{0}
                  set @CredContaV=0.00{0}
                  set @Status='debitado parcialmente|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
                  update TB_LDP set LdpHistorico=@CredFichaH, LdpDescricao=@CredFichaD, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
                end{0}
          else{0}
             begin{0}
               if @Status=''{0}
                  begin{0}
                    set @Status='Débito não realizado'{0}
                  end{0}
             end{0}
       end{0}
    else{0}
       set @Status='Lançamento alterado ou inexistente'{0}
    commit tran{0}
    select @Status{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível realizar o débito'{0}
end catch{0}", "---"}

   ''' <summary>
   ''' Mirror of aLdpDebitar for a positive balance, with the same check on the 201 entry and the
   ''' same outer answers. Any 502 card credit above zero only produces a flagged status. Otherwise
   ''' the balance is added to the 201 entry and to the latest 501 entry of the deposit, or a new
   ''' 501 entry is inserted when none has value. Balance 40 with credit 100 gives 140, a 501 entry
   ''' of 40, and 'creditado|0.00|140.00'. Without a positive credit, the answer is 'Débito não
   ''' realizado'.
   ''' </summary>
   Dim aLdpCreditar() As String = {"begin try{0}
  begin tran{0}
    declare @CredContaL   int={1}{0}
            @Deposito     int={2}{0}
            @Prefixo      int={3}{0}
            @Saldo        numeric(12,2)={4}{0}
            @Valor        numeric(12,2)={5}{0}
            @Situacao     tinyint={6}{0}
            @Matricula    int={7}{0}
            @AlteradoPor  varchar(50)={8}{0}
            @AlteradoEm   datetime=SysDateTime(),{0}
            @ExisteLDP    char(1)='N',{0}
            @LdpDeposito  int,{0}
            @LdpPrefixo   int,{0}
            @SaldoAtual   numeric(12,2)=0.00,{0}
            @CredContaV   numeric(12,2)=0.00,{0}
            @LdpSituacao  tinyint,{0}
            @LdpMatricula int,{0}
            @LdpEmpresa   int,{0}
            @CredContaH   smallint=201,{0}
            @DebFichaH    smallint=501,{0}
            @DebFichaL    int=0,{0}
            @DebFichaD    varchar(100)='Débito na ficha',{0}
            @DebFichaV    numeric(12,2)=0.00,{0}
            @CredFichaH   smallint=502,{0}
            @CredFichaL   int=0,{0}
            @CredFichaD   varchar(100)='Crédito na ficha',{0}
            @CredFichaV   numeric(12,2)=0.00,{0}
            @eLiberado    tinyint=2,{0}
            @Status       varchar(max)=''{0}
{0}
    select  @DebFichaD=HtrNome  from TB_HTR where HtrHistorico=@DebFichaH{0}
    select  @CredFichaD=HtrNome from TB_HTR where HtrHistorico=@CredFichaH{0}
{0}
    select  top 1 @DebFichaL=LdpLancamento,  @DebFichaV=LdpValor  from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@DebFichaH  order by LdpLancamento desc{0}
    select  top 1 @CredFichaL=LdpLancamento, @CredFichaV=LdpValor from TB_LDP where LdpDeposito=@Deposito and LdpHistorico=@CredFichaH order by LdpLancamento desc{0}
{0}
    select  @ExisteLdp='S', @LdpDeposito=LdpDeposito, @LdpPrefixo=LdpPrefixo, @SaldoAtual=dbo.fSaldoMotorista(@Matricula, convert(date, @AlteradoEm)),{0}
            @CredContaV=LdpValor, @LdpSituacao=LdpSituacao, @LdpMatricula=LdpMatricula, @LdpEmpresa=LdpEmpresa from TB_LDP{0}
            where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
{0}
    if @ExisteLdp='S' and isnull(@LdpDeposito, 0)=isnull(@Deposito, 0) and isnull(@LdpPrefixo, 0)=isnull(@Prefixo, 0) and isnull(@SaldoAtual, 0)=isnull(@Saldo, 0) and{0}
       isnull(@CredContaV, 0)=isnull(@Valor, 0) and isnull(@LdpSituacao, 0)=isnull(@Situacao, 0) and isnull(@LdpMatricula, 0)=isnull(@Matricula, 0){0}
       begin{0}
          if @Saldo>0.00 and @Saldo<@CredFichaV{0}
             begin{0}
               set @Status='(*) RD com CRÉDITO NA FICHA (<)'{0}
               -- set @CredFichaV-=@Saldo{0}
               -- set @Saldo=0.00{0}
               -- update TB_LDP set LdpValor=@CredFichaV, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@CredFichaL{0}
             end{0}
          if @Saldo>0.00 and @Saldo=@CredFichaV{0}
             begin{0}
               set @Status='(*) RD com CRÉDITO NA FICHA (=)'{0}
               -- set @CredFichaV=0.00{0}
               -- set @Saldo=0.00{0}
               -- delete TB_LDP LdpLancamento=@CredFichaL{0}
             end{0}
          if @Saldo>0.00 and @Saldo>@CredFichaV and @CredFichaV>0.00{0}
             begin{0}
               set @Status='(*) RD com CRÉDITO NA FICHA (>)'{0}
               -- delete TB_LDP LdpLancamento=@CredFichaL{0}
               -- set @Saldo-=@CredFichaV{0}
               -- set @CredFichaV=0.00{0}
             end{0}
          if @Saldo>0.00 and @CredContaV>0.00 and @Status=''{0}
             begin{0}
               set @CredContaV+=@Saldo{0}
               update TB_LDP set LdpValor=@CredContaV where LdpLancamento=@CredContaL and LdpHistorico=@CredContaH{0}
               if @DebFichaV>0.00{0}
                  update TB_LDP set LdpValor+=@Saldo, LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@DebFichaL{0}
               else{0}
                  insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm,{0}
                                 LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}
                         values (@Deposito, convert(date, @AlteradoEm), @Saldo, @DebFichaH, @DebFichaD, @LdpEmpresa, @Matricula, @Prefixo, @AlteradoPor, @AlteradoEm,
                                 @AlteradoPor, @AlteradoEm, @eLiberado, @LdpEmpresa){0}
               set @Saldo=0.00{0}
               set @Status='creditado|'+ltrim(str(@Saldo,12,2))+'|'+ltrim(str(@CredContaV,12,2)){0}
             end{0}
          else{0}
             if @Status=''{0}
                set @Status='Débito não realizado'{0}
       end{0}
    else{0}
       set @Status='Lançamento alterado ou inexistente'{0}
    commit tran{0}
    select @Status{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível realizar o débito'{0}
end catch{0}", "---"}

   ''' <summary>
   ''' Segment objects of the imported Febraban payment types, created once with the form and
   ''' reused.
   ''' </summary>
   Dim wSegmentoA As New SegmentoA
   Dim wSegmentoB As New SegmentoB

   Dim aAtualizarCLD() As String = {"begin try{0}
  begin tran{0}
    declare @Atualizacoes int=0,{0}
            @AlteradoEm   datetime{0}
{0}
    select  top 1 @AlteradoEm=PfjAlteradoEm from TB_PFJ where PfjGrupo=1 order by PfjAlteradoEm desc{0}
{0}
    update  TB_PFJ set{0}
            PfjCodigo=CldContrato, PfjPessoa=CldPessoa, PfjCpfCnpj=CldCpfCnpj,{0}
            PfjRgInscr=CldRgInscr, PfjCcm=CldCcm, PfjNome=CldNome, PfjNomeFantasia=CldNomeFantasia,{0}
            PfjEndereco=CldEndereco, PfjNumero=CldNumero, PfjComplemento=CldCompl, PfjBairro=CldBairro,{0}
            PfjCidade=CldCidade, PfjEstado=CldEstado, PfjCep=CldCep, PfjTelefone=CldTelefone,{0}
            PfjEmail=CldEmail, PfjContato=CldContato, PfjSituacao=CldSituacao, PfjAlteradoPor=CldUsuarioAlt,{0}
            PfjAlteradoEm=CldDtHrAlt from TB_CLD{0}
            left join TB_PFJ on PfjCadastro=1000000+CldContrato{0}
            where CldDtHrAlt>=@AlteradoEm and CldDtHrAlt>PfjAlteradoEm and PfjCadastro is not null{0}
{0}
    select  @Atualizacoes+=@@RowCount{0}
{0}
    insert  TB_PFJ{0}
           (PfjCadastro, PfjGrupo, PfjCodigo, PfjPessoa, PfjCpfCnpj,{0}
            PfjRgInscr, PfjCcm, PfjNome, PfjNomeFantasia,{0}
            PfjEndereco, PfjNumero, PfjComplemento, PfjBairro,{0}
            PfjCidade, PfjEstado, PfjCep, PfjPais, PfjTelefone,{0}
            PfjEmail, PfjContato, PfjSituacao, PfjAlteradoPor,{0}
            PfjAlteradoEm){0}
    select  1000000+CldContrato[PfjCadastro], 1[PfjGrupo], CldContrato[PfjCodigo], CLdPessoa[PfjPessoa], CldCpfCnpj[PfjCpfCnpj],{0}
            CldRgInscr[PfjRgInscr], CldCcm[PfjCcm], CldNome[PfjNome], CldNomeFantasia[PfjNomeFantasia],{0}
            CldEndereco[PfjEndereco], CldNumero[PfjNumero], CldCompl[PfjComplemento], CldBairro[PfjBairro],{0}
            CldCidade[PfjCidade], CldEstado[PfjEstado], CldCep[PfjCep], 'Brasil'[PfjPais], CldTelefone[PfjTelefone],{0}
            CldEmail[PfjEmail], CldContato[PfjContato], CldSituacao[PfjSituacao], CldUsuarioAlt[PfjAlteradoPor],{0}
            CldDtHrAlt[PfjAlteradoEm] from TB_CLD{0}
            left join TB_PFJ on PfjCadastro=1000000+CldContrato{0}
            where PfjCadastro is null{0}
{0}
    select  @Atualizacoes+=@@RowCount{0}
    select  @Atualizacoes[atualizações]{0}
  commit tran{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível realizar as atualizações (CLD)'{0}
end catch", "---"}

   ''' <summary>
   ''' Same sync for TB_MTR into group 2 under cadastro 2000000 plus the matricula, so matricula 77
   ''' becomes 2000077. The code is MtrPrefixo, or MtrExPrefixo when that is null, and the trade
   ''' name and contact stay null. The update window starts at group 2's own newest PfjAlteradoEm,
   ''' so syncing one group never moves the other's window.
   ''' </summary>
   Dim aAtualizarMTR() As String = {"begin try{0}
  begin tran{0}
    declare @Atualizacoes int=0,{0}
            @AlteradoEm   datetime{0}
{0}
    select  top 1 @AlteradoEm=PfjAlteradoEm from TB_PFJ where PfjGrupo=2 order by PfjAlteradoEm desc{0}
{0}
    update  TB_PFJ set{0}
            PfjCodigo=isnull(MtrPrefixo, MtrExPrefixo), PfjPessoa=MtrPessoa, PfjCpfCnpj=MtrCpfCnpj, PfjRgInscr=MtrRgInscr,{0}
            PfjCcm=MtrCcm, PfjNome=MtrNome, PfjEndereco=MtrEndereco, PfjNumero=MtrNumero, PfjComplemento=MtrCompl,{0}
            PfjBairro=MtrBairro, PfjCidade=MtrCidade, PfjEstado=MtrEstado, PfjCep=MtrCep, PfjTelefone=MtrTelefone,{0}
            PfjEmail=MtrEmail, PfjSituacao=MtrSituacao, PfjAlteradoPor=MtrUsuarioAlt, PfjAlteradoEm=MtrDtHrAlt from TB_MTR{0}
            left join TB_PFJ on PfjCadastro=2000000+MtrMatricula{0}
            where MtrDtHrAlt>=@AlteradoEm and MtrDtHrAlt>PfjAlteradoEm and PfjCadastro is not null{0}
{0}
    select  @Atualizacoes+=@@RowCount{0}
{0}
    insert  TB_PFJ{0}
           (PfjCadastro, PfjGrupo, PfjCodigo, PfjPessoa, PfjCpfCnpj,{0}
            PfjRgInscr, PfjCcm, PfjNome, PfjNomeFantasia,{0}
            PfjEndereco, PfjNumero, PfjComplemento, PfjBairro,{0}
            PfjCidade, PfjEstado, PfjCep, PfjPais, PfjTelefone,{0}
            PfjEmail, PfjContato, PfjSituacao, PfjAlteradoPor,{0}
            PfjAlteradoEm){0}
    select  2000000+MtrMatricula[PfjCadastro], 2[PfjGrupo], isnull(MtrPrefixo, MtrExPrefixo)[PfjCodigo], MtrPessoa[PfjPessoa], MtrCpfCnpj[PfjCpfCnpj],{0}
            MtrRgInscr[PfjRgInscr], MtrCcm[PfjCcm], MtrNome[PfjNome], null[PfjNomeFantasia],{0}
            MtrEndereco[PfjEndereco], MtrNumero[PfjNumero], MtrCompl[PfjComplemento], MtrBairro[PfjBairro],{0}
            MtrCidade[PfjCidade], MtrEstado[PfjEstado], MtrCep[PfjCep], 'Brasil'[PfjPais], MtrTelefone[PfjTelefone],{0}
            MtrEmail[PfjEmail], null[PfjContato], MtrSituacao[PfjSituacao], MtrUsuarioAlt[PfjAlteradoPor],{0}
            MtrDtHrAlt[PfjAlteradoEm] from TB_MTR{0}
            left join TB_PFJ on PfjCadastro=2000000+MtrMatricula{0}
            where PfjCadastro is null{0}
{0}
    select  @Atualizacoes+=@@RowCount{0}
    select  @Atualizacoes[atualizações]{0}
{0}
  commit tran{0}
end try{0}
begin catch{0}
  rollback tran{0}
  select 'Não foi possível realizar as atualizações (MTR)'{0}
end catch", "---"}

   Dim aAtualizarCTA() As String = {"", ""}


   Dim wPfjDebitoOrigem As Integer

End Class
