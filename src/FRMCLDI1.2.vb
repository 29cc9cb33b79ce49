Partial Public Class FRMCLDI1
  Inherits System.Windows.Forms.Form

  'Exigido pelo Windows Form Designer

  Private aPesquisarPor() As String = {"Contrato", "CpfCnpj", "Nome"}
  ''' <summary>
  ''' Row source for the contract grid: each bracketed alias becomes the column caption, {0} breaks
  ''' the long text into lines, and {1} and {2} take whatever text must follow FROM TB_CLD.
  ''' str(CldCpfCnpj,14) turns the numeric CPF/CNPJ into a 14-character right-aligned string, so an
  ''' 11-digit CPF such as 12345678901 comes back with three leading spaces.
  ''' </summary>
  Private wCldSelect As String = "select CldContrato[contrato], CldNome[nome], CldNomeFantasia[nome fantasia], CldEmpresa[empresa], CldSituacao[situação], CldEndereco[endereço], CldNumero[número], CldCompl[compl],{0}       CldBairro[bairro], CldCidade[cidade], CldEstado[UF], CldCep[CEP], CldContato[contato], CldTelefone[Telefone/fax], CldEmail[e-mail], CldPessoa[pessoa], str(CldCpfCnpj,14)[CPF/CNPJ],{0}       CldRgInscr[RG/IE], CldCcm[CCM], CldAdesao[adesão], CldRescisao[rescisão], CldModeloFat[modelo fat], CldValorMax[máx.fatura], CldDiaVct1[dia vcto 1ª], CldDiaVct2[dia vcto 2ª],{0}       CldPcAdm[% adm], CldPcDesc[% desc], CldVrDesconto[desc R$], CldConveniada[conveniada], CldPcDescVcto[% desc pgto vcto], CldTipoEnvio[tipo envio], CldRecibo[recibo], CldTributos[tributos],{0}       CldPcConveniadas[% conveniadas], CldPcMulta[% multa], CldPcMora[% mora], CldTarifaEnvio[tar.envio], CldContaCredito[cta.créd], CldTarifaBoleto[tar.boleto], CldContratoFaturar[ct.faturar],{0}       CldGrupo[grupo], CldPrevia[prévia], CldPlanilha[planilha], CldFechamento[fechamento], CldDiaDeCorte[corte], CldTipoDePrazo[tipo prazo], CldDiasDePrazo[prazo], CldObsVencimento[obs vencimento],{0}       CldEmailFaturamento[e-mail faturamento], CldObsBoleto[obs boleto], CldCcObrigatorio[CC obrig], CldCcTitulo[CC título], CldCcMascara[CC máscara], CldOrdenacao[ordenação], CldVoucher[voucher],{0}       CldMatricula[matrícula], CldExtra1Obrigatorio[obrigar extra 1], CldExtra2Obrigatorio[obrigar extra 2], CldExtra1Titulo[título extra 1], CldExtra2Titulo[título extra 2], CldAliqCofins[% COFINS], CldFaturaWeb[fat web],{0}       CldPagarMotoristas[pagar mot], CldVrCorrida[vr.corrida], CldPcCorrida[% corrida], CldIdTransbordo[Id transb], CldDsTransbordo[transb], CldGrupoFaturamento[grupo fat], CldVoucherFisico[voucher físico],{0}       CldNomeFantasiaTransbordo[nome fantasia transbordo], CldPerfil[perfil], CldUsarPix[usar PIX], CldTipoPix[tipo PIX], CldChavePix[chave PIX], CldDtHrAlt[últ.alteração], CldUsuarioAlt[usuário] FROM TB_CLD {1} {2}"
  ''' <summary>
  ''' Invoices of one contract, placed in {1}. The left join keeps invoices that have no type-1
  ''' debit with the same company and document number, showing null debit columns for them. The
  ''' pagamento column falls back to the due date while no payment date exists. Rows come newest due
  ''' date first, then highest invoice number.
  ''' </summary>
  Private wDbtSelect As String = "select FtrEmpresa[empresa], FtrFatura[fatura], FtrUrlResumo[resumo], FtrCc[cc], FtrQtBoletos[qt.boletos], FtrVrCorridas[vr.corridas], FtrFaturamento[faturado em], DbtVencimento[vencimento],{0}       DbtVrDebito[vr.devido], IsNull(DbtPagamento, DbtVencimento)[pagamento], DbtVrPagamento[vr.pago], FtrNf[NF], FtrCodigoVerificacao[cód.verif], FtrNfEmitidaEm[emissão NF],{0}       FtrRemessaNf[remessa NF], DbtDiasAtraso[atraso], FtrCancelamento[NF cancelada], DbtVrMultaMora[multa/mora], DbtVrDiferenca[vr.diferença], DbtPcDiferenca[% dif], DbtObs[obs],{0}       FtrTributos[tributos], DbtCredito[creditado em], DbtFormaPagamento[forma pgto], DbtSituacao[situação], FtrContrato[contrato] from TB_FTR{0}       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}       where FtrContrato={1} order by DbtVencimento desc, FtrFatura desc"
  ''' <summary>
  ''' Change history of a contract: the first entry reads TB_OCR rows for table TB_CLD whose key
  ''' equals the value placed in {1}, newest change first. The other entries are kept with it as
  ''' they stand.
  ''' </summary>
  Private aOcrSelect() As String = {"declare @Chave  varchar(256)={1}{0}        @Tabela varchar(64)='TB_CLD'{0}{0} select OcrDataHora[alterado em], OcrUsuario[alterado por], OcrOcorrencia[alterações] from TB_OCR{0}        where OcrTabela=@Tabela and OcrChave=@Chave{0}        order by OcrDataHora desc", "---", "DH|T|T║300"}
  ''' <summary>
  ''' Column names in their own order, not the select's. It has CldObs and CldTextoNf, which
  ''' wCldSelect does not read, and it lacks CldIdTransbordo, CldNomeFantasiaTransbordo and
  ''' CldPerfil, which wCldSelect does read.
  ''' </summary>
  Private aCldCampos() As String = {"CldContrato", "CldEmpresa", "CldSituacao", "CldNome", "CldNomeFantasia", "CldEndereco", "CldNumero", "CldCompl", "CldBairro", "CldCidade", "CldEstado", "CldCep", "CldContato",
    "CldTelefone", "CldEmail", "CldPessoa", "CldCpfCnpj", "CldRgInscr", "CldCcm", "CldAdesao", "CldRescisao", "CldModeloFat", "CldValorMax", "CldDiaVct1", "CldDiaVct2", "CldPcAdm", "CldPcDesc", "CldVrDesconto", "CldConveniada", "CldPcDescVcto",
    "CldTipoEnvio", "CldRecibo", "CldTributos", "CldPcConveniadas", "CldPcMulta", "CldPcMora", "CldTarifaEnvio", "CldContaCredito", "CldTarifaBoleto", "CldContratoFaturar", "CldGrupo", "CldPrevia", "CldPlanilha", "CldFechamento",
    "CldDiaDeCorte", "CldTipoDePrazo", "CldDiasDePrazo", "CldObsVencimento", "CldEmailFaturamento", "CldObsBoleto", "CldObs", "CldTextoNf", "CldUsarPix", "CldTipoPix", "CldChavePix", "CldCcObrigatorio", "CldCcTitulo", "CldCcMascara", "CldOrdenacao", "CldVoucher", "CldMatricula",
    "CldExtra1Obrigatorio", "CldExtra2Obrigatorio", "CldExtra1Titulo", "CldExtra2Titulo", "CldAliqCofins", "CldFaturaWeb", "CldPagarMotoristas", "CldVrCorrida", "CldPcCorrida", "CldDsTransbordo", "CldVoucherFisico", "CldGrupoFaturamento", "CldDtHrAlt", "CldUsuarioAlt"}
  Private lObjCampos As New List(Of Object)
  Private lConteudoAnt As New List(Of String)
  ''' <summary>
  ''' Index 0 is the prompt; entries 1 and 2 carry their code as a prefix that equals their index.
  ''' </summary>
  Private aPessoa() As String = {"Selecione", "1-Física", "2-Jurídica"}
  ' Index 1 (Sim): the client is the account holder, so no other holder's name is kept.
  Private aSimNao() As String = {"Selecione", "Sim", "Não"}
  ' The stored value is the index (PreencherCampos): ECldModeloFat 0 to 4.
  Private aCldModeloFat() As String = {"0-Sem CC", "1-CC sem totais", "2-CC com totais", "3-Um CC por página", "4-Um CC por fatura"}
  ' The stored value is the index: FRMFTRC1 orders an invoice's rides by entries 1 to 4 of its OrderBy list.
  Private aCldOrdenacao() As String = {"Selecione", "1-Prestador/QRU", "2-Voucher", "3-Data/início", "4-Valor"}
  ' The letters the invoice grids show for CldTipoEnvio 0 to 3 (substring(' EMC', CldTipoEnvio+1, 1)).
  Private aCldTipoEnvio() As String = {" ", "E", "M", "C"}
  ' ECldVoucher and ECldCampos (FRMDPTI3): 3 hides the field.
  Private aCldVoucher() As String = {"Selecione", "1-Obrigatório", "2-Opcional", "3-Não exigir"}
  ''' <summary>
  ''' Same layout as aCldVoucher, but option 3 reads "Não exibir".
  ''' </summary>
  Private aCldMatricula() As String = {"Selecione", "1-Obrigatório", "2-Opcional", "3-Não exibir"}
  Private lCamposDoCnpj As New List(Of String)
  Private lContas As New List(Of String())
  Private cCldCobrancaPara As New CLD
  ''' <summary>
  ''' Moves a contract's CldCobranca from {2} to {3} only while the stored value still equals {2}.
  ''' Both sides are passed through isnull(…, 0), so a null on the row and a null {2} count as
  ''' equal, and so do a null and a 0. The update and its TB_OCR log row share one transaction. On
  ''' success the batch selects an empty status. If the row changed or is gone, it selects a message
  ''' instead. Any error rolls back both writes and selects a generic message.
  ''' </summary>
  Private aCldUpdateCobranca() As String = {"begin try{0}  begin tran{0}    declare @Contrato     int={1}{0}            @CobrancaDe   int={2}{0}            @CobrancaPara int={3}{0}            @Tabela       varchar(64)={4}{0}            @Chave        varchar(256)={5}{0}            @Ocorrencia   varchar(max)={6}{0}            @AlteradoPor  varchar(50)={7}{0}            @AlteradoEm   datetime=SysDateTime(),{0}            @Status       varchar(max)=''{0}{0}    if (select top 1 'S' from TB_CLD where CldContrato=@Contrato and isnull(CldCobranca, 0)=isnull(@CobrancaDe, 0))='S'{0}       begin{0}         update TB_CLD set CldCobranca=@CobrancaPara where CldContrato=@Contrato and isnull(CldCobranca, 0)=isnull(@CobrancaDe, 0){0}         insert TB_OCR values (@Tabela, @Chave, @AlteradoEm, @AlteradoPor, @Ocorrencia){0}       end{0}    else{0}       set @Status='Alteração não realizada pois o contrato alterado ou excluído'{0}{0}    select @Status{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível realizar a alteração'{0}end catch{0}", "---"}
  Private lConteudoAnterior As New List(Of String)
  Private lConteudoAtual As New List(Of String)
  Private aUpdateDsTransbordo() As String = {"begin try{0}  begin tran{0}    declare @Contrato     int={1}{0}            @Conveniada   tinyint,{0}            @DsTransbordo varchar(max),{0}            @Existe       char(1)='N'{0}{0}    select @Conveniada=CldConveniada, @DsTransbordo=CldDsTransbordo, @Existe='S' from TB_CLD where CldContrato=@Contrato{0}{0}    if @Existe='S'{0}       if @Conveniada=1{0}          if @DsTransbordo is null{0}             begin{0}               update TB_CLD set CldDsTransbordo=convert(varchar(9), CldContrato)+'B' where CldContrato=@Contrato{0}               select ''{0}             end{0}          else{0}             select 'Parceiro já cadastrado com a sigla '+@DsTransbordo{0}       else{0}          select 'Este contrato não é de parceiro'{0}    else{0}       select 'Contrato não encontrado'{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível realizar a alteração'{0}end catch{0}", "---"}

  ''' <summary>
  ''' InitializeComponent creates the designer's controls, so it must run before any code here
  ''' touches them.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally makes the base form release its own resources even if disposing the component
    ' list throws.
    Try
      ' The component container is released only on an explicit Dispose (disposing True) and only
      ' when it was created.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub
End Class
