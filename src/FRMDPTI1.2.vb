Imports System.ComponentModel.DataAnnotations

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a numeric document-type code to a label by direct indexing: 1 gives "CPF:", 2 gives
    ''' "CNPJ:", 0 gives an empty string, and any code above 2 or below 0 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim aCpfCnpj() As String = {"", "CPF:", "CNPJ:"}
    ''' <summary>
    ''' Status suffix table indexed by status code: codes 3 and 4 append a parenthesised suffix to
    ''' the displayed text, codes 0 to 2 append nothing, and codes above 4 are out of range.
    ''' </summary>
    Dim aSituacao() As String = {"", "", "", " (INATIVO)", " (NÃO VERIFICADO)"}
    ''' <summary>
    ''' Same indexing pattern: only index 2 yields a suffix, indexes 0 and 1 add nothing.
    ''' </summary>
    Dim aConveniada() As String = {"", "", " (não é conveniada)"}
    ''' <summary>
    ''' Starts as the literal "Selecione", so comparing against that text detects that no cut-off
    ''' day was chosen yet.
    ''' </summary>
    Dim wDiaDeCorte As String = "Selecione"
    Dim cNovoBoleto As String = "NOVO LANÇAMENTO"
    Dim CAlteracaoBoleto As String = "ALTERAÇÃO DE LANÇAMENTO"
    ''' <summary>
    ''' Empty list created with the form, so it can be added to without a null check.
    ''' </summary>
    Dim lCcComErro As New List(Of String)
    Dim wDptInsert As String = {"begin try{0}" &
                                 "    begin tran{0}" &
                                 "        declare @TpDepositante    tinyint={1}{0}" &
                                 "                @DtDeposito       date={2}{0}" &
                                 "                @Matricula        int={3}{0}" &
                                 "                @Prefixo          int={4}{0}" &
                                 "                @QtBoletosInf     smallint={5}{0}" &
                                 "                @VrBoletosInf     numeric(12,2)={6}{0}" &
                                 "                @TxBoletosInf     numeric(12,2)={7}{0}" &
                                 "                @VrDepositoInf    numeric(12,2)={8}{0}" &
                                 "                @QtBoletos        smallint={9}{0}" &
                                 "                @VrBoletos        numeric(12,2)={10}{0}" &
                                 "                @PcBoletos        numeric(5,2)={11}{0}" &
                                 "                @TxBoletos        numeric(12,2)={12}{0}" &
                                 "                @VrDeposito       numeric(12,2)={13}{0}" &
                                 "                @Situacao         tinyint={14}{0}" &
                                 "                @DtVencimento     date={15}{0}" &
                                 "                @UsuarioAlt       varchar(50)={16}{0}" &
                                 "                @QtWappaInf       smallint={17}{0}" &
                                 "                @VrWappaInf       numeric(12,2)={18}{0}" &
                                 "                @TxWappaInf       numeric(12,2)={19}{0}" &
                                 "                @QtWappa          smallint={20}{0}" &
                                 "                @VrWappa          numeric(12,2)={21}{0}" &
                                 "                @TxWappa          numeric(12,2)={22}{0}" &
                                 "                @Empresa          tinyint={23}{0}" &
                                 "                @Lancado          tinyint={24}{0}" &
                                 "                @FaturaNumero     int={25}{0}" &
                                 "                @FaturaEmitidaEm  date={26}{0}" &
                                 "                @FaturaRecebidaEm date={27}{0}" &
                                 "                @FaturaVencimento date={28}{0}" &
                                 "                @FaturaVrLiquido  numeric(12,2)={29}{0}" &
                                 "                @Perfil           int={30}{0}" &
                                 "                @ComImagens       bit={31}{0}" &
                                 "                @Modificado       bit=1,{0}" &
                                 "                @DtHrAlt          datetime=SysDateTime(){0}" &
                                 "{0}" &
                                 "        insert into TB_DPT{0}" &
                                 "            (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptQtBoletosInf, DptVrBoletosInf, DptTxBoletosInf, DptVrDepositoInf, DptQtBoletos, DptVrBoletos, DptPcBoletos,{0}" &
                                 "             DptTxBoletos, DptVrDeposito, DptSituacao, DptDtVencimento, DptUsuarioAlt, DptQtWappaInf, DptVrWappaInf, DptTxWappaInf, DptQtWappa, DptVrWappa, DptTxWappa, DptEmpresa,{0}" &
                                 "             DptLancado, DptFaturaNumero, DptFaturaEmitidaEm, DptFaturaRecebidaEm, DptFaturaVencimento, DptFaturaVrLiquido, DptPerfil, DptComImagens, DptModificado, DptDtHrAlt){0}" &
                                 "        values{0}" &
                                 "            (@TpDepositante, @DtDeposito, @Matricula, @Prefixo, @QtBoletosInf, @VrBoletosInf, @TxBoletosInf, @VrDepositoInf, @QtBoletos, @VrBoletos, @PcBoletos,{0}" &
                                 "             @TxBoletos, @VrDeposito, @Situacao, @DtVencimento, @UsuarioAlt, @QtWappaInf, @VrWappaInf, @TxWappaInf, @QtWappa, @VrWappa, @TxWappa, @Empresa,{0}" &
                                 "             @Lancado, @FaturaNumero, @FaturaEmitidaEm, @FaturaRecebidaEm, @FaturaVencimento, @FaturaVrLiquido, @Perfil, @ComImagens, @Modificado, @DtHrAlt){0}" &
                                 "{0}" &
                                 "        select scope_identity()[DptDeposito]{0}" &
                                 "        commit tran{0}" &
                                 "{0}" &
                                 "end try{0}" &
                                 "{0}" &
                                 "begin catch{0}" &
                                 "    rollback tran{0}" &
                                 "    select -1[DptDeposito]{0}" &
                                 "end catch{0}"}(0)
    ''' <summary>
    ''' Element 0 is the query: {1} is an expression concatenated before IblUrl in the url column,
    ''' {2} the where clause and {3} the order by. The left join keeps charges that have no TB_IBL
    ''' row, with null image columns. Element 2 is a pipe-separated string of per-column codes kept
    ''' next to the query.
    ''' </summary>
    Dim aCrfSelect() As String = {"select CrfSituacao[sit], CrfVrCorrida[valor], CrfVrQruOrigem[vr.qru], CrfTxCorridaCli[tx.corrida], CrfBoleto[voucher], CrfCc[cc], CrfQru[qru], CrfPrefixo[prefixo], CrfMatricula[matrícula],{0}" &
                                  "       CrfContrato[contrato], CrfUsuario[usuário], CrfData[data], CrfInicio[início], CrfTermino[término], CrfKmTotal[km], CrfDeposito[depósito], CrfOrigem[origem],{0}" &
                                  "       CrfDestino[destino], CrfDtHrDeposito[dt/hr dep], CrfUsuarioDep[usuário dep], CrfEmitente[emitente], CrfTipoBol[tipo vch], CrfFatura[fatura], CrfRepasse[repasse],{0}" &
                                  "       CrfPrestador[prestador], CrfTipoQru[tipo qru], CrfVrDescontoCli[desc.CLI], CrfVrDesconto[desc.MOT], CrfVrTaxa[taxa], CrfQruOrigem[QRU origem], CrfQruDestino[QRU destino],{0}" &
                                  "       CrfExtra1[extra1], CrfExtra2[extra2], CrfFormaPagto[forma pagto], CrfUnidade[unidade], CrfVoucher[voucher/boleto], CrfId[id], IblVrCorrida[vr.imagem], {1}+IblUrl[url] from TB_CRF{0}" &
                                  "       left join TB_IBL on IblId=CrfId{0}" &
                                  "       where {2} order by {3}", "---", "I|V║60|V║60|V║60|TD|T|I|I║#000|T|I|T|D|H|H|I|I|T|T|DH|T|I|I|I|I|I|I|V|V|V|I|I|T|T|I|TD|TD||I|V|T"}
    Public Shared wSelectEmpresa As String = "declare @Deposito int={1}{0}" &
                                   "        @EmpresaMtr int=0,{0}" &
                                   "        @EmpresaCld int=0,{0}" &
                                   "        @EmpresaDoContrato tinyint=0{0}" &
                                   "{0}" &
                                   "select  @EmpresaMtr=MtrEmpresa from TB_DPT left join TB_MTR on DptTpDepositante=1 and MtrMatricula=DptMatricula where DptDeposito=@Deposito{0}" &
                                   "select  top 1 @EmpresaCld=CldEmpresa from TB_CRF left join TB_CLD on CldContrato=CrfContrato where CrfDeposito=@Deposito{0}" &
                                   "select  @EmpresaDoContrato=OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RD: considerar empresa do contrato'{0}" &
                                   "if @EmpresaDoContrato=1 select @EmpresaCld[empresa] else select @EmpresaMtr[empresa]{0}"
    ''' <summary>
    ''' Fetches at most one charge for prestador {1} where column or expression {2} equals {3}. {4}
    ''' appends any extra condition after the parenthesised test.
    ''' </summary>
    Dim wQruSelect As String = "select top 1 * from TB_CRF where CrfPrestador={1} and ({2}={3}) {4}"
    ''' <summary>
    ''' The -1 start values here and below lie outside valid row indexes and ids, marking that
    ''' nothing is selected or being edited yet.
    ''' </summary>
    Dim iRowIndexContrato As Integer = -1
    Dim EditandoBoletoResumo As Boolean = False
    Dim wEditarDeposito As Integer = -1
    Dim wEditarPrestador As Integer = -1
    Dim wEditarTipoQru As Int16 = -1
    Dim wEditarQru As Int64 = -1
    ''' <summary>
    ''' Caption texts compared or shown as choices, kept here so every use shares the same spelling.
    ''' </summary>
    Dim cDataDeposito As String = "DATA DEPÓSITO"
    Dim cDataCorrida As String = "DATA CORRIDA"
    Dim cMisto As String = "MISTO"
    Dim PodeGerarFatura As Boolean = False
    Dim ExibirBoletos_Chk As Boolean = True
    ''' <summary>
    ''' Starts at the same "Selecione" placeholder text as the cut-off day field.
    ''' </summary>
    Dim wCreditarDebitar As String = "Selecione"
    Dim BloquearDepositoVoucher As Boolean = False
    Dim SolicitarDestinatario As Boolean = True
    Dim NaoSolicitarDestinatario As Boolean = False
    Dim lEletronicoDepositoObs As New List(Of String)
    ''' <summary>
    ''' Works over the last 90 days from the current date and has no format placeholders, so it runs
    ''' as written. The delete runs first, removing rows with status 0 to 2, null unit, prestador 1,
    ''' tipo QRU 10 or more and a '.' in CrfPrefixoQru. For example, a 30-day-old status-2 row of
    ''' prestador 1 and tipo 10 with prefix '12.3' is deleted and never reaches the update. The
    ''' update sets status 3 and stamps the fixed user name and the current time. It only touches
    ''' undeposited rows with forma pagto 8 and a positive contract.
    ''' </summary>
    Dim wDepositoAutomaticoDeCorridasEletronicasAtendidasPorTerceiros As String = "declare @DepositadoPor varchar(50)='JalviRen'," & vbCrLf &
          "        @DataDe date=dateadd(d, -90, sysdatetime())" & vbCrLf &
          "delete  from TB_CRF where CrfData>=@DataDe and CrfSituacao in (0,1,2) and CrfUnidade is null and CrfPrestador=1 and CrfTipoQru>=10 and CrfPrefixoQru like '%.%'" & vbCrLf &
          "update  TB_CRF set CrfSituacao=3, CrfUsuarioDep=@DepositadoPor, CrfDtHrDeposito=SysDateTime() where" & vbCrLf &
          "        CrfData>=@DataDe and CrfFormaPagto=8 and CrfSituacao=2 and CrfContrato>0 and CrfDeposito is null and" & vbCrLf &
          "        CrfUnidade is null and CrfRtOrigem is null and CrfRtDestino>0 and CrfVrCorrida<>0"
    ''' <summary>
    ''' Copies the deposit number from the matching charge (same prestador, tipo QRU and QRU) into
    ''' image rows that still lack one. Because the where clause requires CrfDeposito&gt;0,
    ''' unmatched rows are filtered out, and the left join behaves as an inner join.
    ''' </summary>
    Dim wUpdateIblDepositoComCrfDeposito = "update TB_IBL set IblDeposito=CrfDeposito from TB_IBL" & vbCrLf &
                                           "       left join TB_CRF on CrfPrestador=IblPrestador and CrfTipoQru=IblTipoQru and CrfQru=IblQru" & vbCrLf &
                                           "       where IblQru>0 and IblDeposito is null and CrfDeposito>0"
    ''' <summary>
    ''' Reverse link: writes IblId into charges that have no id yet. IblQru&gt;0 in the where clause
    ''' again drops charges without a matching image row. Status 0 and 1 rows are left untouched.
    ''' </summary>
    Dim wUpdateCrfIdComIblId = "update TB_CRF set CrfId=IblId from TB_CRF" & vbCrLf &
                               "       left join TB_IBL on IblPrestador=CrfPrestador and IblTipoQru=CrfTipoQru and IblQru=CrfQru" & vbCrLf &
                               "       where IblQru>0 and CrfId is null and CrfSituacao not in (0,1)"
    ''' <summary>
    ''' Lists the charges of deposit {1}, ordered by prestador and QRU. The company column falls
    ''' back from CldNomeFantasia to CldNome when the first is null.
    ''' </summary>
    Dim wSelectResumoBoletos As String = "select CrfVoucher[voucher], CrfData[data], CrfQru[qru], CrfPrefixo[prefixo], CrfVrCorrida[valor], CrfContrato[contrato], isnull(CldNomeFantasia, CldNome)[empresa]{0}" &
                                         "       from TB_CRF left join TB_CLD on CldContrato=CrfContrato where CrfDeposito={1} order by CrfPrestador, CrfQru"
    ''' <summary>
    ''' The inner query groups charges matching {1} per contract, summing values and counting rows.
    ''' The outer query adds the per-trip rate from TB_DMC at prestador 0. For example, valor
    ''' 200.00, quant 4 and rate 2.50 give tx.corridas 10.00 and vr.total 210.00. With no TB_DMC row
    ''' the rate is null, and vr.total is null too because isnull wraps only valor. The remaining
    ''' elements are the column codes and two display strings.
    ''' </summary>
    Dim aCrfSelectResumo() As String = {"select T.*, DmcTxCorridaCli[tx.p/corrida], DmcTxCorridaCli*Quant[tx.corridas], isnull(valor,0)+(DmcTxCorridaCli*Quant)[vr.total] from{0}" &
                                        "       (select sum(CrfVrCorrida)[valor], count(1)[quant], CldEmpresa[emp], CrfContrato[contrato], CldNome[cliente], CldFechamento[fechamento], CldTributos[tributos], CldDiaDeCorte[corte],{0}" &
                                        "               CldPrevia[prévia], CldTipoDePrazo[tipo prazo], CldDiasDePrazo[prazo], ''[vencimento], CldObsVencimento[obs vencimento] from TB_CRF left join TB_CLD on CldContrato=CrfContrato{0}" &
                                        "               where {1}{0}" &
                                        "               group by CldEmpresa, CrfContrato, CLdNome, CldFechamento, CldTributos, CldDiaDeCorte, CldTipoDePrazo, CldDiasDePrazo, CldObsVencimento, CldPrevia) as T{0}" &
                                        "       left join TB_DMC on DmcPrestador=0 and DmcContrato=contrato{0}" &
                                        "       order by contrato", "---", "V|I|I|I|T|I|I|I|T|I|I|T|T|V|V|V", "Nenhum corrida encontrada", "Resumo de corridas a faturar por contrato"}
    ''' <summary>
    ''' Built in nested layers. T1 groups rows with CrfDeposito=-2 that match {2}, per unit and
    ''' effective profile (CrfPerfil, else MtrPerfil), summing CrfVrMotorista or else CrfVrCorrida.
    ''' T2 computes the fee per group, rounded to numeric(12,2). For example, valor 100.00, desc
    ''' 10.00 and rate 5.00 give taxa 4.50. T3 adds the groups up per unit, and T4 computes líquido
    ''' as 100.00-10.00-4.50=85.50. {1} supplies the débito column. Nonzero débito rows get a
    ''' non-empty obs and sort first. The shown % taxa uses the unit's current profile, not
    ''' necessarily the one used per group.
    ''' </summary>
    Dim aEletronicoResumo() As String = {" select case when [débito]=0.00 then '' else 'débito (L)' end[obs], * from{0}" &
                                         "(select isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrTipoUnidade[tipo], [valor], [desc], PfiAliquota[% taxa], [taxa], ([valor]-[desc]-[taxa])[líquido],{0}" &
                                         "        {1}[débito], 0[RD], [qt], [matr], MtrNome[nome], isnull(MtrNomeTitular,{0}" &
                                         "        MtrNome)[titular], MtrBanco[banco], ltrim(str(MtrAgencia,5))+isnull('-'+MtrAgenciaDv, '')[agência], ltrim(str(MtrConta,16))+isnull('-'+MtrContaDv,'')[conta],{0}" &
                                         "        isnull(MtrCpfCnpjTitular, MtrCpfCnpj)[cpf/cnpj], '('+ltrim(str(MtrCelDDD,11))+')'+ltrim(str(MtrCelNumero,9))[celular] from{0}" &
                                         "(select sum([valor])[valor], sum([desc])[desc], sum([taxa])[taxa], [matr], sum([qt])[qt] from{0}" &
                                         "(select [matr], [qt], [valor], isnull([desc],0.00)[desc], [perfil], [% taxa],{0}" &
                                         "        convert(numeric(12,2), (isnull([valor],0.00)-isnull([desc],0.00))*([% taxa]/100.00))[taxa] from{0}" &
                                         "(select CrfUnidade[matr], isnull(CrfPerfil, MtrPerfil)[perfil], PfiAliquota[% taxa], count(1)[qt], sum(isnull(CrfVrMotorista, CrfVrCorrida))[valor],{0}" &
                                         "        sum(dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru))[desc] from TB_CRF{0}" &
                                         "        left  join TB_CLD on CldContrato=CrfContrato{0}" &
                                         "        left  join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                         "        left  join TB_PFI on PfiPerfil=isnull(CrfPerfil, MtrPerfil) and PfiInvestidor=0{0}" &
                                         "        where CrfDeposito=-2 and {2}{0}" &
                                         "        group by CrfUnidade, isnull(CrfPerfil, MtrPerfil), PfiAliquota)[T1])[T2]{0}" &
                                         "        left join TB_MTR on MtrMatricula=[matr]{0}" &
                                         "        left join TB_PFI on PfiPerfil=MtrPerfil and PfiInvestidor=0{0}" &
                                         "        group by [matr])[T3]{0}" &
                                         "        left join TB_MTR on MtrMatricula=[matr]{0}" &
                                         "        left join TB_PFI on PfiPerfil=MtrPerfil and PfiInvestidor=0)[T4]{0}" &
                                         "        order by [obs] desc, [pref], [matr]", "---", "T║130|I║#000|TC|V|V|V|V|V|V|I|I|I|T|T|I║#000|TD|TD|TD|TD", "Nenhuma corrida encontrada", "Resumo de corridas a serem pagas aos motoristas", "True"}
    ''' <summary>
    ''' Detail rows behind the summary above, using the same -2 deposit filter and extra condition
    ''' {1}. Value and discount use the same fallbacks and discount function, so the totals line up
    ''' with that summary.
    ''' </summary>
    Dim aEletronicoCorridas() As String = {"select  CrfQru[qru], CrfData[data], CrfInicio[hora], CrfKmTotal[km], isnull(CrfVrMotorista, CrfVrCorrida)[valor], dbo.fCrfPcDescontoMot(CrfPrestador, CrfTipoQru, CrfQru)[% desc],{0}" &
                                           "        dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru)[desc], isnull(MtrPrefixo, MtrExPrefixo)[pref], MtrMatricula[matr], CrfContrato[CT], isnull(CldNomeFantasia, CldNome)[empresa],{0}" &
                                           "        CrfPrestador[prest], CrfTipoQru[tipo qru], isnull(CrfPerfil, MtrPerfil)[perfil] from TB_CRF{0}" &
                                           "        left  join TB_CLD on CldContrato=CrfContrato{0}" &
                                           "        left  join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                           "        where CrfDeposito=-2 and {1}" &
                                           "        order by [pref], [matr], [data], [hora]", "---", "I║60|D|HM|I|V|V|V|I║#000|I|I|T║120|I|I|I|", "Nenhuma corrida encontrada", "Corridas a serem pagas aos motoristas", "True"}

    ''' <summary>
    ''' InitializeComponent builds the controls, so it must run before any code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose (disposing True), not from
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            ' Runs in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
