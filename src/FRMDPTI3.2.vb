Imports System.Windows
Imports System.Net.Mail
Imports DinkToPdf
Imports System.Web
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Net.Mime
Imports System.Drawing.Imaging
Imports iText.Kernel.Pdf
Imports iText.Layout
Imports iText.Html2pdf
Imports System.Net.Http
Imports <xmlns:vb="http://schemas.microsoft.com/developer/vbx/2008">

Partial Public Class FRMDPTI3
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' InitializeComponent, defined in the designer half of this partial class, creates and lays out
   ''' the controls. VB runs the field initializers below before this body executes. So the SQL
   ''' templates, caption strings and entity instances already exist when the controls are built.
   ''' </summary>
   Public Sub New()
      InitializeComponent()
   End Sub

   ''' <summary>
   ''' DebuggerNonUserCode makes the debugger step over this cleanup instead of stopping inside it.
   ''' </summary>
   <System.Diagnostics.DebuggerNonUserCode()>
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' Try/Finally makes the base form dispose itself even if releasing the designer components
      ' throws.
      Try
         ' disposing is False when the finalizer calls this, and managed objects must not be
         ' touched then. components stays Nothing when the designer registered no container, so
         ' the check avoids a null dereference.
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         ' Runs last in every path, so the Form always releases its window handle and child
         ' controls after its own components.
         MyBase.Dispose(disposing)
      End Try
   End Sub

#Region "Declarações Auxiliares"
#End Region

#Region "Declarações Globais"
   Dim cAtualizarImagem As String = "atualizar imagem"
   ''' <summary>
   ''' VB runs field initializers in declaration order, so this must stay declared above
   ''' aResumoDeCorridasDepositadas. That array copies the value as its title element, and declaring
   ''' it later would leave that element Nothing.
   ''' </summary>
   Dim cResumoDeCorridasDepositadas As String = "Resumo de corridas depositadas"
   Dim cUpLoadDeImagens As String = "UpLoad de imagens"
   Dim cImagensDoEvraVex As String = "Imagens do EvraVex"
   Dim cVerificacaoDeAusenciaDeImagens As String = "Verificação de ausência de imagens"
   '
   Dim lFormaPagtoPermitidas As New List(Of Publico.ECrfFormaPagto)
   '
   Dim cCRF As New CRF
   Dim cIBL As New IBL
   Dim cMTR As New MTR
   Dim cEPR As New EPR
   '
   Dim cCldAtual As New CLD
   ''' <summary>
   ''' The current, new and depositor roles each get their own CLD object, created with the form, so
   ''' filling one does not overwrite another.
   ''' </summary>
   Dim cCldNovo As New CLD
   Dim cCldDepositante As New CLD
   '
   Dim cMtrDepositante As New MTR

   ''' <summary>
   ''' Column definitions, one entry per column in display order: arquivo, prest, tipo qru, qru,
   ''' url, local and ação. Each entry is the column name, an empty field between the doubled pipes,
   ''' then three settings. The last setting is numeric: 60 to 75 on the key columns, 100 to 120 on
   ''' arquivo and ação, and 300 on url and local.
   ''' </summary>
   Dim aDvwCorridas() As String = {"arquivo||E|T|120",
                                   "prest||D|I|60",
                                   "tipo qru||D|I|75",
                                   "qru||D|I|60",
                                   "url||E|T|300",
                                   "local||E|T|300",
                                   "ação||E|T|100"}
   ''' <summary>
   ''' Moves one ride from payment form 8 to 2 and reserves an image record, all in one transaction.
   ''' {0} separates lines. {1}-{5} are prestador, tipo QRU, QRU, extension and user, and each must
   ''' end with its own comma (text values also quoted). Status stays 'Corrida inexistente' when no
   ''' ride matches. It becomes '' only for a form-8 ride already deposited or invoiced. Then an
   ''' existing image, or a discount or client rate that differs in the contract's latest TB_DMC
   ''' row, replaces it. On success the TB_IBL counter goes, for example, from 41 to 42, and the
   ''' result is '|42|' plus the URL.
   ''' </summary>
   Dim aCrfAlteracaoFormaPagto() As String = {"begin try{0}" +
                                              "  begin tran{0}" +
                                              "    declare @Prestador            int={1}{0}" +
                                              "            @TipoQru              tinyint={2}{0}" +
                                              "            @Qru                  int={3}{0}" +
                                              "            @Extensao             varchar(max)={4}{0}" +
                                              "            @DepositadoPor        varchar(50)={5}{0}" +
                                              "            @DepositadoEm         datetime=SysDateTime(),{0}" +
                                              "            @Data                 date,{0}" +
                                              "            @Contrato             int,{0}" +
                                              "            @Deposito             int,{0}" +
                                              "            @Fatura               int,{0}" +
                                              "            @FormaPagto           tinyint,{0}" +
                                              "            @Situacao             tinyint,{0}" +
                                              "            @VrCorrida            numeric(12,2),{0}" +
                                              "            @Inicio               date,{0}" +
                                              "            @DescVoucher          numeric(5,2),{0}" +
                                              "            @DescEletronico       numeric(5,2),{0}" +
                                              "            @CliVoucher           numeric(5,2),{0}" +
                                              "            @CliEletronico        numeric(5,2),{0}" +
                                              "            @ProximoCodigo        bigint,{0}" +
                                              "            @Url                  varchar(max),{0}" +
                                              "            @eBoleto              tinyint=2,{0}" +
                                              "            @eBoletoEletronico    tinyint=8,{0}" +
                                              "            @eAlteracaoFormaPagto tinyint=2,{0}" +
                                              "            @eUploadRealizado     tinyint=2,{0}" +
                                              "            @Status               varchar(max)='Corrida inexistente'{0}{0}" +
                                              "    select  @Data=CrfData, @Contrato=CrfContrato, @Deposito=CrfDeposito, @Fatura=CrfFatura, @FormaPagto=CrfFormaPagto, @Situacao=CrfSituacao, @VrCorrida=CrfVrCorrida,{0}" +
                                              "            @Status=case when isnull(CrfFormaPagto,0)=@eBoletoEletronico and (isnull(CrfDeposito,0)>0 or isnull(CrfFatura,0)>0) then '' else 'Alteração não permitida: forma pagto/situação' end{0}" +
                                              "            from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}{0}" +
                                              "    select  top 1 @Inicio=DmcInicio, @DescVoucher=DmcDescVoucher, @DescEletronico=DmcDescEletronico, @CliVoucher=DmcCliVoucher, @CliEletronico=DmcCliEletronico from TB_DMC{0}" +
                                              "            where DmcPrestador=0 and DmcContrato=@Contrato and DmcInicio<=@Data order by DmcInicio desc{0}{0}" +
                                              "    select  @Status='Esta corrida já tem imagem associada' from TB_IBL where IblPrestador=@Prestador and IblTipoQru=@TipoQru and IblQru=@Qru and @Status=''{0}{0}" +
                                              "    if @Status='' and isnull(@Deposito,0)>0 and isnull(@DescVoucher,0.00)<>isnull(@DescEletronico,0.00) set @Status='Alteração não permitida: implica em alteração no valor pago ao motorista'{0}" +
                                              "    if @Status='' and isnull(@Fatura,0)>0   and isnull(@CliVoucher,0.00)<>isnull(@CliEletronico,0.00)   set @Status='Alteração não permitida: implica em alteração no valor faturado'{0}{0}" +
                                              "    if @Status=''{0}" +
                                              "       begin{0}" +
                                              "         update TB_PROXIMO_CODIGO set ProximoCodigo+=1 where NomeTabela='TB_IBL'{0}" +
                                              "         select @ProximoCodigo=ProximoCodigo from TB_PROXIMO_CODIGO where NomeTabela='TB_IBL'{0}" +
                                              "         select @Url=dbo.fUrlVoucher(@ProximoCodigo, @Extensao){0}" +
                                              "         insert TB_IBL (IblId, IblDeposito, IblVrCorrida, IblUrl, IblDepositadoPor, IblDepositadoEm, IblPrestador, IblTipoQru, IblQru, IblOrigem, IblSituacao){0}" +
                                              "                values (@ProximoCodigo, @Deposito, @VrCorrida, @Url, @DepositadoPor, @DepositadoEm, @Prestador, @TipoQru, @Qru, @eAlteracaoFormaPagto, @eUploadRealizado){0}" +
                                              "         update TB_CRF set CrfFormaPagto=@eBoleto, CrfId=@ProximoCodigo where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                              "         select @Status='|'+ltrim(str(@ProximoCodigo))+'|'+@Url{0}" +
                                              "      end{0}{0}" +
                                              "    select  @Status[status]{0}" +
                                              "    commit tran{0}" +
                                              "end try{0}" +
                                              "begin catch{0}" +
                                              "  rollback tran{0}" +
                                              "  select 'Não foi possível realizar a alteração'[status]{0}" +
                                              "end catch",
                                              "---"}
   ''' <summary>
   ''' Reverses what aCrfAlteracaoFormaPagto wrote for one ride. {4} is the id from that template's
   ''' '|id|url' result, and like {1}-{3} it must carry its own trailing comma. The ride returns to
   ''' form 8 with no CrfId only while it is still on form 2. Only the TB_IBL row with that exact id
   ''' is deleted. A second call or a stale id therefore changes nothing. An empty status means
   ''' success; any error rolls back both statements and returns a message instead.
   ''' </summary>
   Dim aCrfUploadAlteradaoFormaPagtoFalhou() As String = {"begin try{0}" +
                                                          "  begin tran{0}" +
                                                          "    declare @Prestador   int={1}{0}" +
                                                          "            @TipoQru     tinyint={2}{0}" +
                                                          "            @Qru         int={3}{0}" +
                                                          "            @Id          bigint={4}{0}" +
                                                          "            @eVoucher    tinyint=2,{0}" +
                                                          "            @eEletronico tinyint=8{0}{0}" +
                                                          "    update  TB_CRF set CrfFormaPagto=@eEletronico, CrfId=null where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfFormaPagto=@eVoucher{0}" +
                                                          "    delete  TB_IBL where IblPrestador=@Prestador and IblTipoQru=@TipoQru and IblQru=@Qru and IblId=@Id{0}" +
                                                          "    select ''[status]{0}" +
                                                          "    commit tran{0}" +
                                                          "end try{0}" +
                                                          "begin catch{0}" +
                                                          "  rollback tran{0}" +
                                                          "  select 'Nâo foi possível realizar a alteração'[status]{0}" +
                                                          "end catch",
                                                          "---"}
   ''' <summary>
   ''' Releases one ride for payment. {1}-{9} are prestador, tipo QRU, QRU, extension, user,
   ''' depositor type, depositor, profile and 'S' for with image, each ending in its own comma. Form
   ''' 8 passes only when the TB_OCR flag reads 'True'; with no flag row it defaults to 'False'.
   ''' Failed checks accumulate with trailing spaces, for example 'Corrida em aberto Já foi feito
   ''' upload de imagem desta corrida '. On success the client discount is recomputed unless the
   ''' situation is 5. CrfDeposito becomes -2, situation 2 becomes 3, and the result is '|id|url',
   ''' or '|0|' without image.
   ''' </summary>
   Dim aCrfLiberacaoPagamento() As String = {"begin try{0}" +
                                             "  begin tran{0}" +
                                             "    declare @Prestador            int={1}{0}" +
                                             "            @TipoQru              tinyint={2}{0}" +
                                             "            @Qru                  int={3}{0}" +
                                             "            @Extensao             varchar(max)={4}{0}" +
                                             "            @DepositadoPor        varchar(50)={5}{0}" +
                                             "            @DepositadoEm         datetime=SysDateTime(),{0}" +
                                             "            @TpDepositante        tinyint={6}{0}" +
                                             "            @Depositante          int={7}{0}" +
                                             "            @Perfil               int={8}{0}" +
                                             "            @ComImagem            char(1)={9}{0}" +
                                             "            @ProximoCodigo        bigint=null,{0}" +
                                             "            @Url                  varchar(max)=null,{0}" +
                                             "            @eFinalizada          tinyint=2,{0}" +
                                             "            @eDepositada          tinyint=3,{0}" +
                                             "            @eFaturada            tinyint=5,{0}" +
                                             "            @eBoleto              tinyint=2,{0}" +
                                             "            @eBoletoAvulso        tinyint=3,{0}" +
                                             "            @eBoletoEletronico    tinyint=8,{0}" +
                                             "            @eLiberacaoPelaImagem tinyint=1,{0}" +
                                             "            @eUploadRealizado     tinyint=2,{0}" +
                                             "            @PermitirEletronico   varchar(5)='False',{0}" +
                                             "            @CrfDeposito          int,{0}" +
                                             "            @CrfId                bigint,{0}" +
                                             "            @CrfVrCorrida         numeric(12,2),{0}" +
                                             "            @CrfVrDescontoCli     numeric(12,2),{0}" +
                                             "            @CrfFormaPagto        tinyint,{0}" +
                                             "            @CrfSituacao          smallint=-1,{0}" +
                                             "            @Status               varchar(max)=''{0}{0}" +
                                             "    select  top 1 @PermitirEletronico=OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMDPTI3-Permitir imagens de voucher eletrônico'{0}{0}" +
                                             "    select  @CrfDeposito=isnull(CrfDeposito,0), @CrfVrCorrida=isnull(CrfVrCorrida, 0.00), @CrfVrDescontoCli=isnull(CrfVrDescontoCli, 0.00), @CrfId=isnull(CrfId,0),{0}" +
                                             "            @CrfFormaPagto=isnull(CrfFormaPagto,0), @CrfSituacao=CrfSituacao from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                             "    if @CrfSituacao=-1 set @Status+='Corrida inexistente '{0}" +
                                             "    if @CrfSituacao=0  set @Status+='Corrida em aberto '{0}" +
                                             "    if @CrfSituacao=1  set @Status+='Corrida cancelada '{0}" +
                                             "    if @CrfDeposito not in (0, 999999999) set @Status+='Corrida já depositada '{0}" +
                                             "    if @CrfId<>0       set @Status+='Já foi feito upload de imagem desta corrida '{0}" +
                                             "    if @PermitirEletronico='True'  and @CrfFormaPagto not in (@eBoleto, @eBoletoAvulso, @eBoletoEletronico) set @Status+='Forma de pagamento não permitida '{0}" +
                                             "    if @PermitirEletronico='False' and @CrfFormaPagto not in (@eBoleto, @eBoletoAvulso) set @Status+='Forma de pagamento não permitida '{0}" +
                                             "    select  top 1 @Status='Esta corrida já tem imagem associada' from TB_IBL where IblPrestador=@Prestador and IblTipoQru=@TipoQru and IblQru=@Qru and @Status=''{0}{0}" +
                                             "    if @Status=''{0}" +
                                             "       begin{0}" +
                                             "         if @CrfSituacao<>@eFaturada set @CrfVrDescontoCli=isnull(dbo.fCrfVrDescontoCli(@Prestador, @TipoQru, @Qru),0.00){0}" +
                                             "         if @ComImagem='S'{0}" +
                                             "            begin{0}" +
                                             "              update TB_PROXIMO_CODIGO set ProximoCodigo+=1 where NomeTabela='TB_IBL'{0}" +
                                             "              select @ProximoCodigo=ProximoCodigo from TB_PROXIMO_CODIGO where NomeTabela='TB_IBL'{0}" +
                                             "              select @Url=dbo.fUrlVoucher(@ProximoCodigo, @Extensao){0}" +
                                             "              insert TB_IBL (IblId, IblVrCorrida, IblUrl, IblDepositadoPor, IblDepositadoEm, IblPrestador, IblTipoQru, IblQru, IblOrigem, IblSituacao){0}" +
                                             "                     values (@ProximoCodigo, @CrfVrCorrida, @Url, @DepositadoPor, @DepositadoEm, @Prestador, @TipoQru, @Qru, @eLiberacaoPelaImagem, @eUploadRealizado){0}" +
                                             "            end{0}" +
                                             "         update TB_CRF set CrfDeposito=-2, CrfId=@ProximoCodigo, CrfUsuarioDep=@DepositadoPor, CrfDtHrDeposito=@DepositadoEm,{0}" +
                                             "                           CrfPerfil=@Perfil, CrfTpDepositante=@TpDepositante, CrfDepositante=@Depositante, CrfVrDescontoCli=@CrfVrDescontoCli,{0}" +
                                             "                           CrfVrDescontoMot=isnull(dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru),0.00),{0}" +
                                             "                           CrfSituacao=case when @CrfSituacao=@eFinalizada then @eDepositada else @CrfSituacao end{0}" +
                                             "                           where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                             "         select @Status='|'+ltrim(str(isnull(@ProximoCodigo, 0)))+'|'+isnull(@Url, ''){0}" +
                                             "      end{0}{0}" +
                                             "    select  @Status[status]{0}" +
                                             "    commit tran{0}" +
                                             "end try{0}" +
                                             "begin catch{0}" +
                                             "  rollback tran{0}" +
                                             "  select 'Não foi possível realizar a alteração'[status]{0}" +
                                             "end catch",
                                             "---"}
   ''' <summary>
   ''' Undoes aCrfLiberacaoPagamento for one ride, with {1}-{4} each carrying its own trailing
   ''' comma. It clears CrfDeposito, CrfId, the depositing user and timestamp. It moves situation 3
   ''' back to 2 while leaving other situations unchanged, and deletes the TB_IBL row whose id is
   ''' {4}. The update is filtered only by the ride key, so it runs whether or not a release
   ''' happened. Profile, depositor type, depositor and both discount columns written by the release
   ''' keep their values. Success returns an empty status, and errors roll back and return a
   ''' message.
   ''' </summary>
   Dim aCrfUploadLiberacaoPagamentoFalhou() As String = {"begin try{0}" +
                                                         "  begin tran{0}" +
                                                         "    declare @Prestador   int={1}{0}" +
                                                         "            @TipoQru     tinyint={2}{0}" +
                                                         "            @Qru         int={3}{0}" +
                                                         "            @Id          bigint={4}{0}" +
                                                         "            @eFinalizada tinyint=2,{0}" +
                                                         "            @eDepositada tinyint=3{0}{0}" +
                                                         "    update  TB_CRF set CrfDeposito=null, CrfId=null, CrfUsuarioDep=null, CrfDtHrDeposito=null, CrfSituacao=case when CrfSituacao=@eDepositada then @eFinalizada else CrfSituacao end where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                                         "    delete  TB_IBL where IblPrestador=@Prestador and IblTipoQru=@TipoQru and IblQru=@Qru and IblId=@Id{0}" +
                                                         "    select ''[status]{0}" +
                                                         "    commit tran{0}" +
                                                         "end try{0}" +
                                                         "begin catch{0}" +
                                                         "  rollback tran{0}" +
                                                         "  select 'Nâo foi possível realizar a alteração'[status]{0}" +
                                                         "end catch",
                                                         "---"}
   ''' <summary>
   ''' Inserts or edits a ride; {1}-{20} fill the declare list, each with its own trailing comma.
   ''' With QRU 0 or null and prestador above 1, the new QRU is the highest among prestadores above
   ''' 1 plus one: 1500 gives 1501. That row is then inserted without further checks. Otherwise,
   ''' when {19} is 'S', a missing row is inserted first. The edit is then refused if the ride is
   ''' deposited, already has an image, has a different stored value, or is invoiced (5) under
   ''' another contract. The result is 'qru|messages', or '0|...' after an error.
   ''' </summary>
   Dim aInsertUpdateCrf() As String = {"begin try{0}" +
                                       "  begin tran{0}" +
                                       "    declare @Prestador    int={1}{0}" +
                                       "            @TipoQru      tinyint={2}{0}" +
                                       "            @Qru          int={3}{0}" +
                                       "            @Prefixo      smallint={4}{0}" +
                                       "            @Contrato     int={5}{0}" +
                                       "            @Voucher      bigint={6}{0}" +
                                       "            @VrCorrida    numeric(12,2)={7}{0}" +
                                       "            @Data         date={8}{0}" +
                                       "            @Inicio       time(0)={9}{0}" +
                                       "            @Termino      time(0)={10}{0}" +
                                       "            @Matricula    varchar(25)={11}{0}" +
                                       "            @Cc           varchar(25)={12}{0}" +
                                       "            @Usuario      varchar(60)={13}{0}" +
                                       "            @Origem       varchar(80)={14}{0}" +
                                       "            @Destino      varchar(80)={15}{0}" +
                                       "            @KmTotal      int={16}{0}" +
                                       "            @Extra1       varchar(100)={17}{0}" +
                                       "            @Extra2       varchar(100)={18}{0}" +
                                       "            @Situacao     tinyint=2, -- Finalizada{0}" +
                                       "            @FormaPagto   tinyint=2, -- Boleto{0}" +
                                       "            @Incluindo    char(1)={19}{0}" +
                                       "            @Unidade      int={20}{0}" +
                                       "            @CrfContrato  int,{0}" +
                                       "            @CrfDeposito  int,{0}" +
                                       "            @CrfId        bigint,{0}" +
                                       "            @CrfVrCorrida numeric(12,2),{0}" +
                                       "            @CrfSituacao  smallint=-1,{0}" +
                                       "            @Status       varchar(max)=''{0}{0}" +
                                       "    if isnull(@Qru,0)=0{0}" +
                                       "       begin{0}" +
                                       "         if @Prestador>1{0}" +
                                       "            begin{0}" +
                                       "              select top 1 @Qru=CrfQru from TB_CRF where CrfPrestador>1 order by CrfQru desc{0}" +
                                       "              set @Qru=isnull(@Qru,0)+1{0}" +
                                       "              insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfPrefixo, CrfContrato, CrfVoucher, CrfVrCorrida, CrfData, CrfInicio, CrfTermino,{0}" +
                                       "                             CrfMatricula, CrfCc, CrfUsuario, CrfOrigem, CrfDestino, CrfKmTotal, CrfSituacao, CrfFormaPagto, CrfExtra1, CrfExtra2){0}" +
                                       "                     values (@Prestador, @TipoQru, @Qru, @Prefixo, @Contrato, @Voucher, @VrCorrida, @Data, @Inicio, @Termino,{0}" +
                                       "                             @Matricula, @Cc, @Usuario, @Origem, @Destino, @KmTotal, @Situacao, @FormaPagto, @Extra1, @Extra2){0}" +
                                       "            end{0}" +
                                       "       end{0}" +
                                       "    else{0}" +
                                       "       begin{0}" +
                                       "         if @Incluindo='S' and not exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru){0}" +
                                       "            insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfUnidade, CrfPrefixo, CrfContrato, CrfVoucher, CrfVrCorrida, CrfData, CrfInicio, CrfTermino,{0}" +
                                       "                           CrfMatricula, CrfCc, CrfUsuario, CrfOrigem, CrfDestino, CrfKmTotal, CrfSituacao, CrfFormaPagto, CrfExtra1, CrfExtra2){0}" +
                                       "                   values (@Prestador, @TipoQru, @Qru, @Unidade, @Prefixo, @Contrato, @Voucher, @VrCorrida, @Data, @Inicio, @Termino,{0}" +
                                       "                           @Matricula, @Cc, @Usuario, @Origem, @Destino, @KmTotal, @Situacao, @FormaPagto, @Extra1, @Extra2){0}" +
                                       "         select @CrfContrato=CrfContrato, @CrfDeposito=isnull(CrfDeposito,0), @CrfId=isnull(CrfId,0), @CrfVrCorrida=CrfVrCorrida, @CrfSituacao=CrfSituacao from TB_CRF{0}" +
                                       "                where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                       "         if @CrfSituacao=-1 set @Status+='Corrida não encontrada '{0}" +
                                       "         if @CrfDeposito not in (0, 999999999) set @Status+='Corrida já depositada '{0}" +
                                       "         if @CrfId<>0       set @Status+='Corrida já teve upload de imagem '{0}" +
                                       "         if @CrfVrCorrida<>@VrCorrida set @Status+='Gravação não realizada, pois o valor da corrida foi alterado '{0}" +
                                       "         if @CrfSituacao=5 and @CrfContrato<>@Contrato set @Status+='Não é permitido alterar contrato de corrida faturada '{0}" +
                                       "         if @Status=''{0}" +
                                       "            update TB_CRF set CrfContrato=@Contrato, CrfVoucher=@Voucher, CrfMatricula=@Matricula, CrfCc=@Cc, CrfUsuario=@Usuario,{0}" +
                                       "                   CrfOrigem=@Origem, CrfDestino=@Destino, CrfKmTotal=@KmTotal, CrfExtra1=@Extra1, CrfExtra2=@Extra2{0}" +
                                       "                   where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                                       "       end{0}" +
                                       "    select ltrim(str(@Qru))+'|'+@Status{0}" +
                                       "    commit tran{0}" +
                                       "end try{0}" +
                                       "begin catch{0}" +
                                       "  rollback tran{0}" +
                                       "  select '0|Não foi possível gravar as informações (A)'{0}" +
                                       "end catch{0}",
                                       "---"}
   ''' <summary>
   ''' Totals per depositor and profile for rides whose CrfDeposito is -2, the mark
   ''' aCrfLiberacaoPagamento writes, or 999999999. {1} is appended right after that condition, so
   ''' it must be empty or continue it, for example starting with 'and'. Set dateformat dmy makes
   ''' date literals in it read day first. Type 1 depositors match TB_MTR and type 2 match TB_CLD,
   ''' so name, city and pref come from whichever joined. pref falls back from prefix to ex-prefix
   ''' to contract. 'recebido' counts only rides whose debit has situation 2 or whose profile does
   ''' not wait for invoice payment. The format element has eleven entries, one per column.
   ''' </summary>
   Dim aResumo() As String = {"set dateformat dmy{0}" +
                              "declare @I int=0{0}" +
                              "select  CrfTpDepositante[tipo dep], isnull(isnull(MtrPrefixo, MtrExPrefixo)+@I, CldContrato)[pref], CrfDepositante[matr], count(1)[quant], sum(CrfVrCorrida)[valor],{0}" +
                              "        sum(case when DbtSituacao=2 or isnull(PfiAguardarPagamentoDaFatura,0)=0 then CrfVrCorrida else 0.00 end)[recebido], CrfPerfil[perfil], PfiNome[taxa],{0}" +
                              "        isnull(MtrNome, CldNomeFantasia)[nome], isnull(MtrCidade+'-'+MtrEstado, CldCidade+'-'+CldEstado)[cidade-UF], CldObs[obs] from TB_CRF{0}" +
                              "        left join TB_MTR on CrfTpDepositante=1 and MtrMatricula=CrfDepositante{0}" +
                              "        left join TB_CLD on CrfTpDepositante=2 and CldContrato=CrfDepositante{0}" +
                              "        left join TB_PFI on PfiPerfil=CrfPerfil{0}" +
                              "        left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=Crffatura{0}" +
                              "        left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" +
                              "        where CrfDeposito in (-2, 999999999){1}{0}" +
                              "        group by CrfTpDepositante, CrfDepositante, MtrPrefixo, MtrExPrefixo, CldContrato, MtrNome, CldNomeFantasia, CrfPerfil, PfiNome, MtrCidade, MtrEstado, CldCidade, CldEstado, CldObs{0}" +
                              "        order by CrfTpDepositante, MtrPrefixo, CrfDepositante, CrfPerfil",
                              "---",
                              "I|I|I|I|V|V|I|T|T|T|T║100",
                              "Nenhuma corrida encontrada",
                              "Resumo de corridas por depositante",
                              "True",
                              "ResumoDeCorridasPorDepositante"}
   ''' <summary>
   ''' Lists individual rides for one depositor type {1}, depositor {2} and profile {3}, the same
   ''' keys aResumo groups by, limited to the same -2 and 999999999 deposit marks. Situação carries
   ''' a numeric prefix, so ordering by it puts available (1), then pending (2), then not invoiced
   ''' (3). 'pago em' holds the payment date when the debit is paid and the due date when it is
   ''' pending. The image column is the TB_EPR company 1 prefix plus the TB_IBL URL, or '' when
   ''' either is missing. Seventeen format entries match the seventeen columns.
   ''' </summary>
   Dim aCorridasPorDepositante() As String = {"select case when DbtSituacao=2 or isnull(PfiAguardarPagamentoDaFatura,0)=0 then '1-disponível' when DbtSituacao=1 then '2-pendente' else '3-não faturado' end[situação],{0}" +
                                              "       case when DbtSituacao=2 then DbtPagamento when DbtSituacao=1 then DbtVencimento else null end[pago em], CrfData[data qru], CrfPrestador[prest], CrfTipoQru[tipo qru],{0}" +
                                              "       CrfContrato[contrato], CldEmpresa[emp], CrfFatura[fatura], CrfPrefixo[pref], CrfQru[qru], CrfVrCorrida[valor], isnull(CrfVrMotorista, CrfVrCorrida)[vr.MOT], ''[pagar],{0}" +
                                              "       CrfPerfil[perfil], CrfDeposito[RD], isnull(EprImgSrc+IblUrl,'')[imagem do voucher], CrfDtHrDeposito[depositada em] from TB_CRF{0}" +
                                              "       left join TB_EPR on EprEmpresa=1{0}" +
                                              "       left join TB_CLD on CldContrato=CrfContrato{0}" +
                                              "       left join TB_IBL on IblId=CrfId{0}" +
                                              "       left join TB_PFI on PfiPerfil=CrfPerfil{0}" +
                                              "       left join TB_DBT on DbtEmpresa=CrfEmpresaFtr and DbtDocumento=CrfFatura{0}" +
                                              "       where CrfDeposito in (-2, 999999999) and CrfTpDepositante={1} and CrfDepositante={2} and CrfPerfil={3}{0}" +
                                              "       order by [emp], [situação], [pago em], [data qru], [qru]",
                                              "---",
                                              "T|D|D|I|I|I|I|I|I|I|V║║N|V|TC|I|I|L║VOUCHER|║║N",
                                              "Nenhuma corrida encontrada",
                                              "Corridas por depositante",
                                              "True",
                                              "CorridasPorDepositante"}
   ''' <summary>
   ''' Unlike the array templates, its line breaks are filled with vbCrLf here, and taking element 0
   ''' of the one-element array yields the finished statement. It copies CrfDeposito into TB_IBL
   ''' rows that have a positive QRU and no deposit yet. Because the where clause requires
   ''' CrfDeposito&gt;0, the left join keeps only matched rides. Rides still at 0, 999999999 or -2,
   ''' or with a null deposit, are skipped, and running it again changes nothing for rows already
   ''' filled.
   ''' </summary>
   Dim wUpdateIblDepositoComCrfDeposito = {String.Format("update TB_IBL set IblDeposito=CrfDeposito from TB_IBL{0}", vbCrLf) +
                                           String.Format("       left join TB_CRF on CrfPrestador=IblPrestador and CrfTipoQru=IblTipoQru and CrfQru=IblQru{0}", vbCrLf) +
                                           "       where IblQru>0 and IblDeposito is null and CrfDeposito>0"}(0)
   ''' <summary>
   ''' Produces one summary row over rides whose profile waits for invoice payment; filtering on the
   ''' left-joined column keeps only those. Buckets can overlap, since a deposited ride with a
   ''' pending debit counts in 'recebido' and in a due-date bucket. They therefore need not add up
   ''' to 'total'. With today the 1st, a pending debit due before today is 'em atraso'. One due the
   ''' 10th or 16th is 'até 15 dias', the 17th or 31st is 'até 30 dias', and the 1st of the next
   ''' month is '+30 dias'. Rides with no invoice go to 'a faturar'.
   ''' </summary>
   Dim aResumoDeCorridasDepositadas() As String = {"select sum(case when CrfDeposito>0     then CrfVrCorrida else 0.00 end)[recebido],{0}" +
                                                   "       sum(case when DbtSituacao=2 and isnull(CrfDeposito,0)<=0 then CrfVrCorrida else 0.00 end)[disponível],{0}" +
                                                   "       sum(case when DbtSituacao=1 and DbtVencimento<convert(date, sysdatetime()) then CrfVrCorrida else 0.00 end)[em atraso],{0}" +
                                                   "       sum(case when DbtSituacao=1 and DbtVencimento between convert(date, sysdatetime()) and dateadd(d, 15, sysdatetime()) then CrfVrCorrida else 0.00 end)[até 15 dias],{0}" +
                                                   "       sum(case when DbtSituacao=1 and DbtVencimento between dateadd(d, 16, convert(date, sysdatetime())) and dateadd(d, 30, sysdatetime()) then CrfVrCorrida else 0.00 end)[até 30 dias],{0}" +
                                                   "       sum(case when DbtSituacao=1 and DbtVencimento>dateadd(d, 30, sysdatetime()) then CrfVrCorrida else 0.00 end)[+30 dias],{0}" +
                                                   "       sum(case when CrfFatura is null then CrfVrCorrida else 0.00 end)[a faturar], sum(CrfVrCorrida)[total] from TB_CRF{0}" +
                                                   "       left join TB_DPT on DptDeposito=CrfDeposito{0}" +
                                                   "       left join TB_PFI on PfiPerfil=CrfPerfil{0}" +
                                                   "       left join TB_FTR on FtrEmpresa=CrfEmpresaFtr and FtrFatura=CrfFatura{0}" +
                                                   "       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" +
                                                   "       where PfiAguardarPagamentoDaFatura=1",
                                                   "---",
                                                   "V|V|V|V|V|V|V|V",
                                                   "",
                                                   cResumoDeCorridasDepositadas}
   ''' <summary>
   ''' Gives one row per deposit, each financial column taken from the TB_LDP entry with one history
   ''' code through its own aliased join. 'vr.desc' adds codes 114 and 233 and treats a missing one
   ''' as zero. Every other missing entry stays null. 'pago em' is filled only when the 201 entry
   ''' has situation 7. {1} occupies a whole line ahead of the order by, so it must contain the
   ''' where keyword itself or be empty. The nineteen format entries match the nineteen columns, and
   ''' rows sort by depositor type, prefix, depositor and date.
   ''' </summary>
   Dim aRecibosDpt() As String = {"select  ''[imp], DptPrefixo[pref], DptMatricula[matr], DptTpDepositante[tp dep], isnull(MtrNome, CldNomeFantasia)[nome], DptDeposito[RD], DptDtDeposito[depositado em],{0}" +
                                  "        case when H201.LdpSituacao=7 then H201.LdpPagamento else null end[pago em], DptQtBoletos[qt], H505.LdpValor[vr.voucher], isnull(H114.LdpValor,0.00)+isnull(H233.LdpValor,0.00)[vr.desc], H234.LdpValor[vr.IRRF],{0}" +
                                  "        H105.LdpValor[vr.taxa], H232.LdpValor[acréscimo], H205.LdpValor[vr.cheque], H201.LdpValor[créd.conta], isnull(MtrEmail, CldEmail)[e-mail], H201.LdpConta[conta], H201.LdpSituacao[sit] from TB_DPT{0}" +
                                  "        left join TB_MTR       on DptTpDepositante=1 and MtrMatricula=DptMatricula{0}" +
                                  "        left join TB_CLD       on DptTpDepositante=2 and CldContrato=DptMatricula{0}" +
                                  "        left join TB_LDP[H505] on H505.LdpDeposito=DptDeposito and H505.LdpHistorico=505 -- voucher{0}" +
                                  "        left join TB_LDP[H114] on H114.LdpDeposito=DptDeposito and H114.LdpHistorico=114 -- desconto{0}" +
                                  "        left join TB_LDP[H233] on H233.LdpDeposito=DptDeposito and H233.LdpHistorico=233 -- desconto{0}" +
                                  "        left join TB_LDP[H234] on H234.LdpDeposito=DptDeposito and H234.LdpHistorico=234 -- irrf{0}" +
                                  "        left join TB_LDP[H105] on H105.LdpDeposito=DptDeposito and H105.LdpHistorico=105 -- taxa{0}" +
                                  "        left join TB_LDP[H232] on H232.LdpDeposito=DptDeposito and H232.LdpHistorico=232 -- acréscimo{0}" +
                                  "        left join TB_LDP[H201] on H201.LdpDeposito=DptDeposito and H201.LdpHistorico=201 -- créd.conta{0}" +
                                  "        left join TB_LDP[H205] on H205.LdpDeposito=DptDeposito and H205.LdpHistorico=205 -- pgto.cheque{0}" +
                                  "        {1}{0}" +
                                  "        order by [tp dep], [pref], [matr], [depositado em], [RD]",
                                  "---",
                                  "TC║║N|I║#000|I|TC║║N|T║100|I|D|D|I|V|V|V|V|V|V|V|T║║N|TC║║N|TC║║N",
                                  "Nenhum depósito realizado no período indicado",
                                  "---"}
   ''' <summary>
   ''' Lists rides for receipts. {1} follows 'where' directly, so it must be a bare condition and
   ''' cannot be empty. 'voucher' falls back to the QRU, and 'valor' falls back to the ride value
   ''' when the driver value is null. 'imagem' is null when the ride has no TB_IBL row, because
   ''' adding a null URL to the prefix yields null. Nine format entries match the nine columns. This
   ''' array has six elements ending in 'tag' and 'False', while aResumo and aCorridasPorDepositante
   ''' have seven ending in 'True' and a name.
   ''' </summary>
   Dim aRecibosCrf() As String = {"select CrfData[data], CrfQru[qru], isnull(CrfVoucher, CrfQru)[voucher], CrfFormaPagto[forma pg], CrfContrato[ct],{0}" +
                                  "       CldNomeFantasia[empresa], CrfPrefixo[pref], isnull(CrfVrMotorista, CrfVrCorrida)[valor], EprImgSrc+IblUrl[imagem] from TB_CRF{0}" +
                                  "       left join TB_EPR on EprEmpresa=1{0}" +
                                  "       left join TB_CLD on CldContrato=CrfContrato{0}" +
                                  "       left join TB_IBL on IblId=CrfId{0}" +
                                  "       where {1}{0}" +
                                  "       order by CrfData, CrfQru{0}",
                                  "---",
                                  "D|I|I|TC|I|T|I║#000|V|L║VOUCHER",
                                  "Nenhuma corrida encontrada",
                                  "tag",
                                  "False"}
#End Region


End Class
