Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Server
Imports QRCoder
Imports ZXing
Imports ZXing.Windows.Compatibility
Imports ZXing.QrCode.Internal
Imports ZXing.Common
Imports ZXing.Rendering
Imports System.Guid
Imports System.ServiceModel.Configuration
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports System.Runtime.Remoting
Imports iText.Layout.Element
Imports iText.Kernel.Utils
Imports System.Runtime.CompilerServices

Partial Public Class FRMMTRI3
    Inherits Form

    ''' <summary>
    ''' Holds the components that Dispose releases; it can stay Nothing, which is why Dispose tests
    ''' it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private MtrSelect As String = New String() {
        "declare @Saldo numeric(12,2)=1.00{0}" &
        "select M.MtrPrefixo[prefixo], M.MtrNome[nome], [pref qru]M.MtrMatricula[matrícula], M.MtrAdmissao[admissão], M.MtrDesligamento[desligamento], M.MtrEmpresa[empresa], M.MtrTipoUnidade[tp.unid], M.MtrPerfil[perfil],{0}" &
        "       M.MtrEmail[e-mail], M.MtrPessoa[pessoa], M.MtrRgInscr[RG/IE], M.MtrCpfCnpj[CPF/CNPJ], M.MtrInss[INSS], M.MtrNascimento[nascimento], M.MtrTelefone[ddd/tel], M.MtrCelDdd[ddd cel],{0}" &
        "       M.MtrCelNumero[celular], M.MtrEndereco[endereço], M.MtrNumero[número], M.MtrCompl[compl], M.MtrBairro[bairro], M.MtrCidade[cidade], M.MtrEstado[UF], M.MtrCep[cep], M.MtrSexo[sexo],{0}" &
        "       M.MtrEscolaridade[escolaridade], M.MtrCnh[número CNH], M.MtrCnhCategoria[categoria CNH], M.MtrCnhValidade[validade CNH], M.MtrAlvara[alvará], M.MtrAlvaraVencto[validade alvará],{0}" &
        "       M.MtrCondutax[Condutax], M.MtrCondutaxValidade[validade Condutax], M.MtrBanco[banco], M.MtrAgencia[agência], M.MtrAgenciaDv[DV agência], M.MtrTipoConta[tp.conta], M.MtrConta[conta],{0}" &
        "       M.MtrContaDv[DV conta],MtrPessoaTitular[conta F/J], M.MtrCpfCnpjTitular[cpf/cnpj titular], M.MtrNomeTitular[nome titular], M.MtrPlaca[placa], M.MtrMarcaModelo[marca/modelo],{0}" &
        "       ''[marca], ''[modelo], M.MtrCor[cor], M.MtrAnoFabricacao[ano fabr], M.MtrAnoModelo[ano mod], M.MtrRenavam[RENAVAM], M.MtrNomeFrota[nome frota], M.MtrCombustivel[combustível],{0}" &
        "       M.MtrDebito[débito], M.MtrCredito[crédito], M.MtrVisa[visa], M.MtrMastercard[mastercard], M.MtrAmex[amex], M.MtrElo[elo], M.MtrRede[Rede], M.MtrAlvaraNome[nome alvará],{0}" &
        "       M.MtrAlvaraTelefone[tel alvará], M.MtrAlvaraCelular[cel alvará], M.MtrPeriodoMensalidade[período mens], M.MtrTabelaMensalidade[tabela mens], M.MtrVenctoMensalidade[vencto mens],{0}" &
        "       M.MtrDescMensalidade[desc mens], M.MtrSituacao[situação], M.MtrExPrefixo[ex-prefixo], M.MtrDtHrAlt[modificado], M.MtrUsuarioAlt[usuário],{0}" &
        "       (select isnull(B.MtrPrefixo, B.MtrExPrefixo) from TB_MTR[B] where B.MtrMatricula=IsNull(M.MtrBarraMatricula,9999999))[pref do barra], M.MtrBarraMatricula[matríc do barra],{0}" &
        "       M.MtrAceitarBoletosTerceiros[boletos terceiros], M.MtrIdWappa[ID Wappa], M.MtrIdRappiPay[ID Rappi Pay], M.MtrUsarPix[usar PIX],{0}" &
        "       M.MtrTipoPix[tipo PIX], M.MtrChavePix[chave PIX], @Saldo[saldo], replace(MtrObs,'{0}',char(13)+char(10))[obs] from TB_MTR[M]{0}" &
        "       {1} {2}"
    }(0)

    ''' <summary>
    ''' Starts empty on every new form instance, as do the other four lists below it; nothing in
    ''' this class fills them at construction.
    ''' </summary>
    Private lCamposDoMotorista As List(Of String) = New List(Of String)
    Private lCamposDaConta As List(Of String) = New List(Of String)
    Private lCamposDiversos As List(Of String) = New List(Of String)
    Private lCamposOutros As List(Of String) = New List(Of String)
    Private lConteudos As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Not initialized, so it is Nothing until some code assigns it.
    ''' </summary>
    Private Condutax As String
    ''' <summary>
    ''' Starts as an empty list on each form instance.
    ''' </summary>
    Private lMTR As List(Of MTR) = New List(Of MTR)

    ''' <summary>
    ''' Holds exactly two captions, in the order "Boletos avulsos", then "Detalhes do débito",
    ''' matching the section comment above lCTA; code that indexes it can use only 0 or 1.
    ''' </summary>
    Private aBltDdb As String() = {"Boletos avulsos", "Detalhes do débito"}

    ''' <summary>
    ''' Caption text kept in a field, so the same literal can be reused and compared wherever this
    ''' label is shown.
    ''' </summary>
    Private cLancamentosDoRd As String = "Lançamentos do RD"
    Private cLancamentosDoMotorista As String = "Lançamentos do Motorista"
    ''' <summary>
    ''' Caption for the RD corrections view, kept alongside the two lançamentos captions above.
    ''' </summary>
    Private cCorrecoesNoRd As String = "Correções realizadas no RD"

    ''' <summary>
    ''' Starts False, so the form opens in the state where no photo is being shown.
    ''' </summary>
    Private ExibindoFoto As Boolean = False

    ''' <summary>
    ''' Uses the same one-element-array idiom as MtrSelect, leaving one format string. It lists
    ''' debits with DbtTipo=2 and DbtSituacao=1, the same type and "em aberto" codes that
    ''' aRegistrarPagamento uses. {1} and {2} are glued directly after "DbtSituacao=1" with no
    ''' space, so each must start with its own connector, such as " and …". [valor] adds the on-time
    ''' discount back to the debit; for example, a 95.00 debit with a 5.00 discount shows 100.00.
    ''' [QR code] shows the text 'QR code' only when DfjUrlQrCode is not null. [url imagem] is null
    ''' whenever DfjUrl is null, because the concatenation then yields null.
    ''' </summary>
    Private DbtBoletosMotoristas As String = New String() {
        "select FtmPrefixo[prefixo], DbtVencimento[vencimento], (DbtVrDebito+FtmDescPagtoEmDia)[valor], FtmDescPagtoEmDia[desc.pgto.dia], case when DfjUrlQrCode is null then '' else 'QR code' end[QR code],{0}" &
        "       FtmVrReceber[a pagar], DbtNumRemessa[remessa], DbtNossoNumero[nosso número], FtmNumero[boleto], DbtConta[conta], MtrNome[nome], MtrEndereco[endereço], MtrNumero[número], MtrCompl[compl],{0}" &
        "       MtrBairro[bairro], MtrCidade[cidade], MtrEstado[uf], MtrCep[cep], MtrEmail[e-mail], MtrPessoa[pessoa], MtrCpfCnpj[cpf/cnpj], FtmMatricula[matrícula], FtmEmpresa[empresa], FtmTipoUnidade[tipo],{0}" &
        "       FtmVenctoMensalidade[dia], MtrPlaca[placa], DfjUpLoadEm[upload em], DfjUrlQrCode[URL QR code], DfjId[ID QR code], isnull(EprImgSrc,'')+DfjUrl[url imagem] from TB_DBT{0}" &
        "       inner join TB_FTM on FtmNumero=DbtDocumento{0}" &
        "       inner join TB_MTR on MtrMatricula=FtmMatricula{0}" &
        "       left  join TB_EPR on EprEmpresa=1{0}" &
        "       left  join TB_DFJ on DfjCadastro=DbtEmpresa and DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
        "       where DbtTipo=2 and DbtSituacao=1{1}{2}"
    }(0)

    ''' <summary>
    ''' Returns one 'True' row only when a sys.objects entry named pk_MtrMatricula exists; otherwise
    ''' it returns no rows at all. Callers must therefore treat an empty result as the negative
    ''' answer.
    ''' </summary>
    Private wSelectMatriculaAutomatica As String = "select 'True' from sys.objects where name='pk_MtrMatricula'"
    Private wSelectMatriculaManual As String = String.Format("declare @Existe varchar(5)='False'{0}select @Existe='True' from TB_PROXIMO_CODIGO where NomeTabela='TB_MTR'{1}select @Existe", vbCrLf, vbCrLf)

    'BOLETOS AVULSOS E DETALHES DO DÉBITO
    Private lCTA As New List(Of CTA)
    ''' <summary>
    ''' lCtaConta, lCtaBcoCodigo and lCtaNome are separate string lists that start empty, kept next
    ''' to lCTA for the avulsos and debit-detail screens.
    ''' </summary>
    Private lCtaConta As New List(Of String)
    Private lCtaBcoCodigo As New List(Of String)
    Private lCtaNome As New List(Of String)

    ' Executado caso ocorra erro ao realizar o pagamento, SEM SALDO e se o administrativo autorizar a baixa
    ' Fazer esta rotina separada porque muda a forma do desconto da tarifa+pagamento
    Private aRegistrarPagamento As String() = New String() {
        "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Numero         int={1}{0}" &
        "            @Pagamento      date={2}{0}" &
        "            @SemMulta       date={3}{0}" &
        "            @VrPagamento    numeric(12,2)={4}{0}" &
        "            @Deposito       int=0,{0}" &
        "            @Historico      smallint=202,{0}" &
        "            @Descricao      varchar(100),{0}" &
        "            @Empresa        tinyint,{0}" &
        "            @Tipo           tinyint=2,{0}" &
        "            @Matricula      int,{0}" &
        "            @Prefixo        int,{0}" &
        "            @Vencimento     date,{0}" &
        "            @Situacao       tinyint=0,{0}" &
        "            @Inexistente    tinyint=0,{0}" &
        "            @EmAberto       tinyint=1,{0}" &
        "            @Pago           tinyint=2,{0}" &
        "            @BaixarSemSaldo char(1)={5}{0}" &
        "            @LancadoPor     varchar(50)={6}{0}" &
        "            @LancadoEm      datetime=SysDateTime(),{0}" &
        "            @LdpSituacao    tinyint=1,{0}" &
        "            @VrSaldo        numeric(12,2),{0}" &
        "            @VrSaldoHoje    numeric(12,2),{0}" &
        "            @DiasAtraso     int=0,{0}" &
        "            @Status         varchar(max)='Não foi possível realizar o pagamento'{0}" &
        "{0}" &
        "    select  @Empresa=FtmEmpresa, @Matricula=FtmMatricula, @Prefixo=FtmPrefixo, @Vencimento=DbtVencimento, @Situacao=DbtSituacao from TB_FTM{0}" &
        "            left join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=@Tipo and DbtDocumento=FtmNumero{0}" &
        "            where FtmNumero=@Numero and DbtVrDebito>0.00{0}" &
        "{0}" &
        "    select  @VrSaldo=dbo.fSaldoMotorista(@Matricula, @Pagamento){0}" &
        "    select  @VrSaldoHoje=dbo.fSaldoMotorista(@Matricula, @LancadoEm){0}" &
        "    select  @Descricao=isnull(HtrDescricao,'')+'/pg.boleto '+ltrim(str(@Numero,9,0)) from TB_HTR where HtrHistorico=@Historico{0}" &
        "    if @Pagamento>@SemMulta set @DiasAtraso=datediff(day, @Vencimento, @Pagamento){0}" &
        "{0}" &
        "    if @Situacao=@Inexistente set @Status='Débito não encontrato'{0}" &
        "    if @Situacao=@Pago        set @Status='Débito já foi pago'{0}" &
        "    if @Situacao=@EmAberto and (@VrPagamento>@VrSaldo or @VrPagamento>@VrSaldoHoje) set @Status='Saldo insuficiente'{0}" &
        "{0}" &
        "    if @Situacao=@EmAberto and ((@VrPagamento<=@VrSaldo and @VrPagamento<=@VrSaldoHoje) or @BaixarSemSaldo='S'){0}" &
        "       begin{0}" &
        "         insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpTipo, LdpDocumento, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
        "                        LdpLancadoPor, LdpLancadoEm, LdpSituacao, LdpEmpresa){0}" &
        "                values (@Deposito, @Pagamento, @VrPagamento, @Historico, @Descricao, @Tipo, @Numero, @Empresa, @Matricula, @Prefixo,{0}" &
        "                        @LancadoPor, @LancadoEm, @LdpSituacao, @Empresa){0}" &
        "         update TB_DBT set DbtConta=@Empresa, DbtPagamento=@Pagamento, DbtVrPagamento=@VrPagamento, DbtSituacao=@Pago, DbtDiasAtraso=@DiasAtraso,{0}" &
        "                           DbtDtHrPgt=@LancadoEm, DbtUsuarioPgt=@LancadoPor, DbtCredito=@Pagamento, DbtFormaPagamento=1{0}" &
        "                           where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Numero{0}" &
        "         update TB_FTM set FtmVrPagamento=@VrPagamento where FtmEmpresa=@Empresa and FtmNumero=@Numero{0}" &
        "         set @Status=''{0}" &
        "       end{0}" &
        "{0}" &
        "    select @Status{0}" &
        "    commit tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível realizar o lançamento (E)'{0}" &
        "end catch",
        "---"
    }

    'LANÇAMENTOS DO RD E BOLETOS DO MOTORISTA
    Private aLdpLancamentosDoMotorista As String() = New String() {
        "select 0[nr.seq], LdpDeposito[RD], LdpData[data], LdpHistorico[histórico], LdpDescricao[descrição], LdpValor*HtrMultiplicador[valor], 0.00[saldo],{0}" &
        "       LdpDocumento[boleto], LdpLancamento[lanç], LdpSituacao[sit], LdpLancadoPor[lançado por], LdpLancadoEm[lançado em], HtrSequencia[seq] from TB_LDP{0}" &
        "       left join TB_DPT on DptDeposito=LdpDeposito{0}" &
        "       left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
        "       where IsNull(DptTpDepositante,1)=1 and LdpMatricula={1} and HtrMultiplicador in (+1, -1) and HtrTipo in ('C', 'R', 'D'){0}" &
        "       order by LdpData, case when LdpDeposito>0 then LdpDeposito else 999999 end, HtrSequencia",
        "---",
        "I|I|D|I|T|V|V|TD|I|TC" & "║" &
        "║" &
        "N|T|D|L" & "║" &
        "0" & "║" &
        "N",
        "",
        ""
    }
    ''' <summary>
    ''' Array layout is the query, a "---" marker, a "║"-separated code string whose first segment
    ''' has ten "|"-separated codes, then two empty strings. The same layout is used by
    ''' aLdpLancamentosDoMotorista. {1} is compared directly with LdpDeposito, so it must be a bare
    ''' numeric literal. Because TB_HTR is left-joined, launches whose history has no TB_HTR row
    ''' still appear, with a null [tipo]. SQL Server sorts nulls first, so those rows come before
    ''' the others in the HtrSequencia order; ties are broken by LdpLancadoEm.
    ''' </summary>
    Private aLdpLancamentosDoRD As String() = New String() {
        "select LdpData[data], LdpHistorico[histórico], LdpDescricao[descrição], LdpValor[valor], LdpDocumento[boleto], LdpLancadoPor[lançado por],{0}" &
        "       LdpLancadoEm[lançado em], LdpLancamento[lançamento], LdpSituacao[sit], HtrTipo[tipo], LdpDeposito[depósito], LdpCtaConta[conta] from TB_LDP{0}" &
        "       left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
        "       where LdpDeposito={1}{0}" &
        "       order by HtrSequencia, LdpLancadoEm",
        "---",
        "D|I|T|V|TD|T|DH|I|I|L" & "║" &
        "0" & "║" &
        "N|L" & "║" &
        "0" & "║" &
        "N|L" & "║" &
        "0" & "║" &
        "N",
        "",
        ""
    }

    'LDP Redirecionar créditos
    Private aRedirecionarCreditos As String() = New String() {
        "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Lancamento     int={1}{0}" &
        "            @ValorAtual     numeric(12,2)={2}{0}" &
        "            @NovoValor      numeric(12,2)={3}{0}" &
        "            @LdpDeposito    int,{0}" &
        "            @LdpData        date,{0}" &
        "            @LdpValor       numeric(12,2)=0.00,{0}" &
        "            @LdpHistorico   smallint=0,{0}" &
        "            @LdpDescricao   varchar(100),{0}" &
        "            @LdpCtaConta    int,{0}" &
        "            @LdpMatricula   int,{0}" &
        "            @LdpPrefixo     int,{0}" &
        "            @LdpSituacao    tinyint=0,{0}" &
        "            @LdpEmpresa     int,{0}" &
        "            @AlteradoPor    varchar(50)={4}{0}" &
        "            @AlteradoEm     datetime=SysDateTime(),{0}" &
        "            @CreditoEmConta smallint=201,{0}" &
        "            @PgManutencao   smallint=206,{0}" &
        "            @Liberado       tinyint=2,{0}" &
        "            @Status         varchar(max)=''{0}" &
        "{0}" &
        "    select  @LdpDeposito=LdpDeposito, @LdpData=LdpData, @LdpValor=LdpValor, @LdpHistorico=LdpHistorico, @LdpDescricao=HtrNome, @LdpCtaConta=LdpCtaConta,{0}" &
        "            @LdpMatricula=LdpMatricula, @LdpPrefixo=LdpPrefixo, @LdpSituacao=LdpSituacao, @LdpEmpresa=LdpEmpresa from TB_LDP{0}" &
        "            left join TB_HTR on HtrHistorico=@PgManutencao{0}" &
        "            where LdpLancamento=@Lancamento{0}" &
        "{0}" &
        "    if @LdpHistorico=@CreditoEmConta{0}" &
        "       if @LdpSituacao=@Liberado{0}" &
        "          if @LdpValor=@ValorAtual{0}" &
        "             begin{0}" &
        "               if @NovoValor=@ValorAtual{0}" &
        "                  update TB_LDP set LdpHistorico=@PgManutencao, LdpDescricao=@LdpDescricao, LdpLancadoPor=@AlteradoPor, LdpLancadoEm=@AlteradoEm,{0}" &
        "                         LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@Lancamento{0}" &
        "               else{0}" &
        "                  begin{0}" &
        "                    update TB_LDP set LdpValor-=@NovoValor, LdpLancadoPor=@AlteradoPor, LdpLancadoEm=@AlteradoEm,{0}" &
        "                           LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm where LdpLancamento=@Lancamento{0}" &
        "                    insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
        "                                   LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
        "                           values (@LdpDeposito, @LdpData, @NovoValor, @PgManutencao, @LdpDescricao, @LdpCtaConta, @LdpMatricula, @LdpPrefixo,{0}" &
        "                                   @AlteradoPor, @AlteradoEm, @AlteradoPor, @AlteradoEm, @Liberado, @LdpEmpresa){0}" &
        "                  end{0}" &
        "             end{0}" &
        "          else{0}" &
        "             set @Status='ERRO: informações divergentes (valor)'{0}" &
        "       else{0}" &
        "          set @Status='ERRO: informações divergentes (situação)'{0}" &
        "    else{0}" &
        "       if @LdpHistorico=0{0}" &
        "          set @Status='ERRO: crédito inexistente (lançamento)'{0}" &
        "       else{0}" &
        "          set @Status='ERRO: informações divergentes (histórico)'{0}" &
        "  commit tran{0}" &
        "  select @Status{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível gravar as informações (E)'{0}" &
        "end catch",
        "---"
    }

    ''' <summary>
    ''' Changes the history of one TB_LDP launch and returns one status string, empty on success.
    ''' Every placeholder from {1} to {9} is followed directly by the next declaration, so each must
    ''' carry its SQL literal plus a trailing comma. The row is located only when lançamento,
    ''' current history and current value all still match. If no row matches, the status reports it
    ''' as changed or missing. Given the two tests combined with "or", the change proceeds whenever
    ''' the situation is 2 or 7. When the new value equals the current one, the row is rewritten in
    ''' place with the new history, description and situation, keeping its account. Otherwise the
    ''' row is split. For example, a 100.00 launch with a new value of 30.00 leaves the original at
    ''' 70.00 and inserts a 30.00 row with the new history, account and situation. Error statuses
    ''' still commit, since nothing was written; the catch block rolls back and returns its own
    ''' message.
    ''' </summary>
    Private aAlterarHistorico As String() = New String() {
        "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Lancamento     int={1}{0}" &
        "            @ValorAtual     numeric(12,2)={2}{0}" &
        "            @NovoValor      numeric(12,2)={3}{0}" &
        "            @HistoricoAtual int={4}{0}" &
        "            @NovoHistoricoH int={5}{0}" &
        "            @NovoHistoricoN varchar(100)={6}{0}" &
        "            @NovaConta      int={7}{0}" &
        "            @NovaSituacao   int={8}{0}" &
        "            @LdpDeposito    int,{0}" &
        "            @LdpData        date,{0}" &
        "            @LdpMatricula   int,{0}" &
        "            @LdpPrefixo     int,{0}" &
        "            @LdpSituacao    tinyint=0,{0}" &
        "            @LdpEmpresa     int,{0}" &
        "            @AlteradoPor    varchar(50)={9}{0}" &
        "            @AlteradoEm     datetime=SysDateTime(),{0}" &
        "            @ExisteLdp      char(1)='N',{0}" &
        "            @hCredConta     smallint=201,{0}" &
        "            @Liberado       tinyint=2,{0}" &
        "            @Pago           tinyint=7,{0}" &
        "            @Status         varchar(max)=''{0}" &
        "{0}" &
        "    select  @ExisteLdp='S', @LdpDeposito=LdpDeposito, @LdpData=LdpData, @LdpMatricula=LdpMatricula,{0}" &
        "            @LdpPrefixo=LdpPrefixo, @LdpSituacao=LdpSituacao, @LdpEmpresa=LdpEmpresa from TB_LDP{0}" &
        "            where LdpLancamento=@Lancamento and LdpHistorico=@HistoricoAtual and LdpValor=@ValorAtual{0}" &
        "{0}" &
        "    if @ExisteLdp='S'{0}" &
        "       if (@HistoricoAtual=@hCredConta and @LdpSituacao=@Liberado) or @LdpSituacao in (@Liberado, @Pago){0}" &
        "          begin{0}" &
        "            if @NovoValor=@ValorAtual{0}" &
        "               update TB_LDP set LdpHistorico=@NovoHistoricoH, LdpDescricao=@NovoHistoricoN, LdpLancadoPor=@AlteradoPor, LdpLancadoEm=@AlteradoEm,{0}" &
        "                      LdpLiberadoPor=@AlteradoPor, LdpLiberadoEm=@AlteradoEm, LdpSituacao=@NovaSituacao{0}" &
        "                      where LdpLancamento=@Lancamento and LdpHistorico=@HistoricoAtual and LdpValor=@ValorAtual{0}" &
        "            else{0}" &
        "               begin{0}" &
        "                 update TB_LDP set LdpValor-=@NovoValor, LdpLancadoPor=@AlteradoPor, LdpLancadoEm=@AlteradoEm, LdpLiberadoPor=@AlteradoPor,{0}" &
        "                        LdpLiberadoEm=@AlteradoEm where LdpLancamento=@Lancamento and LdpHistorico=@HistoricoAtual and LdpValor=@ValorAtual{0}" &
        "                 insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo,{0}" &
        "                                LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpSituacao, LdpEmpresa){0}" &
        "                        values (@LdpDeposito, @LdpData, @NovoValor, @NovoHistoricoH, @NovoHistoricoN, @NovaConta, @LdpMatricula, @LdpPrefixo,{0}" &
        "                                @AlteradoPor, @AlteradoEm, @AlteradoPor, @AlteradoEm, @NovaSituacao, @LdpEmpresa){0}" &
        "               end{0}" &
        "          end{0}" &
        "       else{0}" &
        "          set @Status='ERRO: alteração não permitida (situação)'{0}" &
        "    else{0}" &
        "       set @Status='ERRO: lançamento alterado ou inexistente'{0}" &
        "  commit tran{0}" &
        "  select @Status{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'ERRO: não foi possível gravar as informações'{0}" &
        "end catch",
        "---"
    }

    ''' <summary>
    ''' Inserts one TB_LDP launch and returns '' when the transaction commits, or the failure text
    ''' from the catch block. Deposit is fixed at 0, situation at 2, company at 1, and the timestamp
    ''' comes from the server's SysDateTime. Placeholders {1} to {8} fill data, valor, histórico,
    ''' descrição, conta, matrícula, prefixo and lançado por, in that order. Each is followed by the
    ''' next declaration, so the substituted text must be a valid SQL literal ending in a comma; for
    ''' example, dates and text need their own quotes.
    ''' </summary>
    Private aLdpInsert As String() = New String() {
        "begin try{0}" &
        "  begin tran{0}" &
        "    declare @Deposito   int=0,{0}" &
        "            @Data       date={1}{0}" &
        "            @Valor      numeric(12,2)={2}{0}" &
        "            @Historico  smallint={3}{0}" &
        "            @Descricao  varchar(100)={4}{0}" &
        "            @CtaConta   int={5}{0}" &
        "            @Matricula  int={6}{0}" &
        "            @Prefixo    int={7}{0}" &
        "            @LancadoPor varchar(50)={8}{0}" &
        "            @LancadoEm  datetime=SysDateTime(),{0}" &
        "            @Situacao   tinyint=2,{0}" &
        "            @Empresa    tinyint=1{0}" &
        "{0}" &
        "    insert  TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpMatricula, LdpPrefixo, LdpLancadoPor, LdpLancadoEm, LdpSituacao, LdpEmpresa){0}" &
        "            values (@Deposito,   @Data,   @Valor,   @Historico,   @Descricao,   @CtaConta,   @Matricula,   @Prefixo,   @LancadoPor,   @LancadoEm,   @Situacao,   @Empresa){0}" &
        "    commit  tran{0}" &
        "    select  ''{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "  rollback tran{0}" &
        "  select 'Não foi possível gravar o lançamento'{0}" &
        "end catch",
        "---"
    }

    ''' <summary>
    ''' By the time InitializeComponent runs and builds the controls, every field initializer above
    ''' has already run, so the query templates and lists exist before any control event can use
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the debugger from stepping into this standard disposal override.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base Form is disposed even if releasing components throws.
        Try
            ' AndAlso skips the container both when the call comes from finalization (disposing
            ' False) and when components was never assigned.
            If disposing AndAlso components IsNot Nothing Then
                ' Releases every component registered in the container in one call.
                components.Dispose()
            End If
        Finally
            ' Always runs last, passing the same disposing flag, so the base Form releases its own
            ' handle and controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
