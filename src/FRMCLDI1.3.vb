' Implements the load, reset and search-mode parts of the client contract form. Load binds the
' combo boxes, reads configuration values and permissions, and registers input rules for each text
' box. It then calls Inicializar, which returns the form to consultation mode, and records the
' editable controls in lObjCampos. Inicializar runs again whenever Sair is pressed outside search
' mode. A separate button exports active clients' e-mail addresses to a tab-separated file and
' opens it through a generated batch file.
Imports System.IO
Imports System.Text
Partial Public Class FRMCLDI1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' The order of steps matters here. Settings such as wConveniadaTitulo,
  ''' wTamanhoMinimoNomeFantasia and wPrazoVencimentoFaturas are read before the FTxtGotFocus
  ''' descriptors and labels that embed them. Inicializar runs only after EmpresaCbx is bound,
  ''' because it checks that combo's item count.
  ''' </summary>
  Private Sub FRMCLDI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      If MDIPrincipal.ComputadorMaster Then FMsg("Adicionar verificação de e-mail com System.ComponentModel.DataAnnotations.EmailAddressAttribute", MessageBoxIcon.Exclamation)
      BancoCbx.DataSource = lBanco
      TitularCbx.DataSource = aSimNao
      ' PessoaTitularCbx gets a cloned array. Two combos bound to the same array instance share
      ' one binding position, so without the clone, changing this combo would also move
      ' CldPessoaCbx, which is bound to aPessoa below.
      PessoaTitularCbx.DataSource = aPessoa.Clone
      TipoContaCbx.DataSource = aTipoConta
      ContaTipoPixCbx.DataSource = New String() {"Selecione", "20-pix conta", "21-pix celular", "22-pix e-mail", "23-pix cpf/cnpj", "24-pix ch.aleatória"}
      ' The billing-address controls are kept in a fixed order, so code that uses aCldCobranca can
      ' address them by position.
      aCldCobranca = {CobNomeTxt, CobEnderecoTxt, CobNumeroTxt, CobComplTxt, CobBairroTxt, CobCidadeTxt, CobEstadoTxt, CobCepTxt, CobPessoaTxt, CobCpfCnpjTxt, CobRgInscrTxt, CobCcmTxt, CobDtHrAltTxt, CobUsuarioAltTxt, CobCobrancaTxt}

      ' The loop starts at index 1, so entry 0 of aEmpresa gets no account list. Each remaining
      ' company adds one query result to lContas, in company order.
      For n As Integer = 1 To aEmpresa.Count - 1
        ' Val takes the leading number of the company entry; for example, "3-..." gives 3. The
        ' query keeps only type-1 accounts numbered above 99, sorted by account number. vbCrLf
        ' only lays out the SQL text.
        lContas.Add(CTA.FaCTA(String.Format("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA{0}" & _
                            "       left join TB_EPR on EprEmpresa=CtaEmpresa{0}" & _
                            "       where CtaEmpresa={1} and CtaTipo=1 and CtaConta>99{0}" & _
                            "       order by CtaConta", vbCrLf, Val(aEmpresa(n)))))
      Next
      BloquearDescontos = FBoolean(FOcrSelect("FRMCLDI1-Bloquear descontos"))
      wEmpresaPadrao = FInteiro(FOcrSelect(Me.Name))
      ' Permission is granted when no TB_PMS row defines this task, or when FPermitido(39) allows
      ' it. Because VB's Or does not short-circuit, FPermitido is called in both cases.
      PodeIncluirAlterarClientes = FInteiro(FSqlExecuteScalar("select count(1) from TB_PMS where PmsTarefa='INCLUIR/ALTERAR CLIENTES'")) = 0 Or FPermitido(39)
      wTamanhoMinimoNomeFantasia = FInteiro(FOcrSelect("Cliente: tamanho mínimo nome fantasia"))
      wDiasLimiteDadosNf = FInteiro(FOcrSelect("Dias limite dados NF"))
      RestringirAlteracoes = FBoolean(FOcrSelect("FRMCLDI1-Restringir alterações"))
      PodeRealizarAlteracoes = FPermissaoPara("FRMCLDI1-Realizar alterações")
      PodeAlterarVencimentoDeFaturas = FPermitido(22)
      PodeObterPlanilhaCompletaDeClientes = FPermitido(21)
      PodeDesconsiderarNfMesmoComRemessa = FPermitido(37)
      PodeEstornarPagamentoDeFatura = FPermissaoPara("FRMCLDI1-estornar pagamento de fatura")
      PodeAlterarContratoDeCobranca = FPermissaoPara("FRMCLDI1-Pode alterar contrato de cobrança")
      EstornarPagamentoBtn.Enabled = False


      ' Appending "|" before splitting guarantees at least two elements, so index 1 exists even
      ' when the setting has no separator. For example, "2" becomes {"2",""} and "2|1" becomes
      ' {"2","1",""}.
      aMultaMora = (FTexto(FOcrSelect("Multa/mora faturamento"), 0) & "|").Split("|")
      ' Any value other than "N", including an empty setting, turns automatic retention on.
      ReterTributosAutomaticamente = FTexto(FOcrSelect("Reter tributos"), 0) <> "N"
      wPrazoVencimentoFaturas = FInteiro(FOcrSelect("PRAZO VENCIMENTO FATURAS"))
      wContratadaTitulo = FStringDefault(FTexto(FOcrSelect("FRMCLDI1 título alternativo para CONTRATADA"), 0), "Contratada")
      wConveniadaTitulo = FStringDefault(FTexto(FOcrSelect("FRMCLDI1 título alternativo para CONVENIADA"), 0), "Conveniada")
      ' 45 is passed as the fallback for the refund deadline.
      wPrazoMaximoParaEstornoDePagamentos = FInteiroDefault(FInteiro(FOcrSelect("FRMCLDI1-prazo máximo para estorno de pagamentos")), 45)
      FLblTexto(ConveniadaLbl, String.Format("É {0}?", wConveniadaTitulo), "")
      PadraoLinkNfe = FStringDefault(FTexto(FOcrSelect("Padrão link NFe"), 0), "NF São Paulo")
      PodeRegistrarFaturaNaEvraVex = FPermissaoPara("FRMFTRC1-Registrar fatura na EvraVex")
      PodeCancelarFaturaNaEvraVex = FPermissaoPara("FRMFTRC1-Cancelar fatura na EvraVex")

      EmpresaCbx.DataSource = aEmpresa
      SituacaoCbx.DataSource = aCldSituacao
      CldPessoaCbx.DataSource = aPessoa
      ModeloFatCbx.DataSource = aCldModeloFat
      OrdenacaoCbx.DataSource = aCldOrdenacao
      TipoEnvioCbx.DataSource = aCldTipoEnvio
      FechamentoCbx.DataSource = aCldFechamento
      TipoDePrazoCbx.DataSource = aCldTipoDePrazo
      TributosCbx.DataSource = aCldTributos
      VoucherCbx.DataSource = aCldVoucher
      MatriculaCbx.DataSource = aCldMatricula
      FDvwBotaoDireitoMouse(DvwTitulos)
      FDvwBotaoDireitoMouse(DvwDft)
      FDvwBotaoDireitoMouse(DvwAlteracoes)
      FDvwBotaoDireitoMouse(DvwContratos)
      ConveniadaChk.Checked = False
      TipoEnvioCbx.SelectedIndex = 1
      DvwTitulos.SelectionMode = DataGridViewSelectionMode.FullRowSelect
      ' The filter options are built from the configured titles, so their wording follows the
      ' settings read above.
      aExibir = {"Pesquisar todos", String.Format("Só {0}s", wConveniadaTitulo), String.Format("Só {0}s", wContratadaTitulo), "Só Compartilhamentos"}
      ExibirCbx.DataSource = aExibir
      GravarBtn.Enabled = False

      EmailBtn.Visible = Publico.Gestor
      Me.CancelButton = SairBtn
      FFrmLoadWLS(Me, True, True)

      ' Each descriptor is a comma-separated rule string. The formatted ones embed values loaded
      ' earlier in this method.
      FTxtGotFocus(ContratoTxt, "Contrato,T,0,100")
      FTxtGotFocus(ConsultaCnpjTxt, "")
      FTxtGotFocus(NomeTxt, "Nome,TA,3,100")
      FTxtGotFocus(NomeFantasiaTxt, String.Format("Nome fantasia,T,{0},60", wTamanhoMinimoNomeFantasia))
      FTxtGotFocus(EnderecoTxt, "Endereço,TA,3,100")
      FTxtGotFocus(NumeroTxt, "Número,N,6,0,,TRUE")
      FTxtGotFocus(ComplTxt, "Complemento,TA,0,50")
      FTxtGotFocus(BairroTxt, "Bairro,TA,2,50")
      FTxtGotFocus(CidadeTxt, "Cidade,TA,2,50")
      FTxtGotFocus(EstadoTxt, "Estado,ESTADO")
      FTxtGotFocus(CepTxt, "Cep,CEP")
      FTxtGotFocus(ContatoTxt, "Contato,TA,0,100")
      FTxtGotFocus(TelefoneTxt, String.Format("Telefone,TT,10,100,{0}", Publico.wpDdd))
      FTxtGotFocus(EmailTxt, "E-mail,EMAIL,0,100,TRUE")
      FTxtGotFocus(CpfCnpjTxt, "CPF/CNPJ,CPF/CNPJ,O")
      FTxtGotFocus(RgInscrTxt, "RG/Inscr.Estadual,T,0,25")
      FTxtGotFocus(CcmTxt, "CCM,T,0,25")
      ' Int(30 * 365.25) evaluates to 10957 days, which is about thirty years.
      FTxtGotFocus(AdesaoTxt, String.Format("Adesão,D,O,{0},0", Int(30 * 365.25)))
      FTxtGotFocus(RescisaoTxt, String.Format("Rescisão,D,N,{0},0", Int(30 * 365.25)))
      FTxtGotFocus(ValorMaxTxt, "Vr.máx.por fatura,N,6,2,,TRUE")
      FTxtGotFocus(DiaVct1Txt, "Dia vcto 1ª quinzena,N,2,0,,TRUE,,,31")
      FTxtGotFocus(DiaVct2Txt, "Dia vcto 2ª quinzena,N,2,0,,TRUE,,,31")
      FTxtGotFocus(PcAdmTxt, "% administração,N,2,2,,TRUE")
      FTxtGotFocus(PcConveniadasTxt, String.Format("% {0}s,N,3,2,,TRUE", wConveniadaTitulo))
      FTxtGotFocus(PcDescTxt, "% desconto,N,2,2,,TRUE")
      FTxtGotFocus(VrDescontoTxt, "desc R$,N,6,2,,TRUE")
      FTxtGotFocus(PcDescVctoTxt, "% desc.vencto,N,2,2,,TRUE")
      FTxtGotFocus(PcMultaTxt, "% multa,N,2,2,,FALSE")
      FTxtGotFocus(PcMoraTxt, "% mora,N,2,2,,FALSE")
      FTxtGotFocus(TarifaEnvioTxt, "tar.envio,N,3,2,,TRUE")
      FTxtGotFocus(ContaCreditoTxt, "cta.créd,N,7,0,,TRUE")
      FTxtGotFocus(TarifaBoletoTxt, "tar.boleto,N,3,2,,TRUE")
      FTxtGotFocus(ContratoFaturarTxt, "CT.faturar,N,6,0,,TRUE")
      FTxtGotFocus(GrupoTxt, "Grupo,N,6,0,,TRUE")
      FTxtGotFocus(DiaDeCorteTxt, "Dia de corte,N,2,0,,,,,31")
      FTxtGotFocus(DiasDePrazoTxt, "Dias de prazo,N,2,0,,TRUE")
      FTxtGotFocus(ObsVencimentoTxt, "Obs vencimento,TA,0,35")
      FTxtGotFocus(EmailFaturamentoTxt, "E-mail faturamento,EMAIL,0,150,TRUE")
      FTxtGotFocus(ObsBoletoTxt, "Obs boleto,T,0,100")
      FTxtGotFocus(ObsTxt, "Obs,T,0,32767")
      FTxtGotFocus(TextoNfTxt, "Texto NF,T,0,32767")
      FCbxGotFocus(TipoPixCbx, "Tipo PIX,N")
      FTxtGotFocus(ChavePixTxt, "Chave PIX,T,0,100")
      FTxtGotFocus(CcTituloTxt, "CC título,T,0,25")
      FTxtGotFocus(CcMascaraTxt, "CC máscara,T,0,25")
      FTxtGotFocus(Extra1TituloTxt, "Extra 1 (título),T,0,25")
      FTxtGotFocus(Extra2TituloTxt, "Extra 2 (título),T,0,25")
      FTxtGotFocus(AliqCofinsTxt, "% alíq.COFINS,N,2,2,,TRUE")
      FTxtGotFocus(VrCorridaTxt, "vr.p/corrida,N,2,2,,TRUE")
      FTxtGotFocus(PcCorridaTxt, "% p/corrida,N,2,2,,TRUE")
      FTxtGotFocus(IdTransbordoTxt, "ID transbordo,N,3,0,,TRUE")
      FTxtGotFocus(DsTransbordoTxt, "sigla transbordo,T,0,25")
      FTxtGotFocus(GrupoFaturamentoTxt, "grupo fat,I,0,99")
      FTxtGotFocus(DtHrAltTxt, "Data/hora últ.alteração,T,0,20|OK")
      FTxtGotFocus(UsuarioAltTxt, "Usuário últ.alteração,T,0,100|OK")
      FTxtGotFocus(NovoVencimentoTxt, String.Format("Novo vencimento,D,O,30,{0}", wPrazoVencimentoFaturas))
      ' This resets to consultation mode and, if BloquearDescontos was read as true, hides the
      ' discount fields.
      Inicializar()

      ' The list is cleared first, so it holds exactly this set of controls in this order.
      lObjCampos.Clear()
      For Each campo As Object In New Object() {ContratoTxt, EmpresaCbx, SituacaoCbx, NomeTxt, NomeFantasiaTxt, EnderecoTxt, NumeroTxt, ComplTxt, BairroTxt, CidadeTxt, EstadoTxt, CepTxt, ContatoTxt, _
                         TelefoneTxt, EmailTxt, CldPessoaCbx, CpfCnpjTxt, RgInscrTxt, CcmTxt, AdesaoTxt, RescisaoTxt, ModeloFatCbx, ValorMaxTxt, DiaVct1Txt, DiaVct2Txt, PcAdmTxt, PcDescTxt, _
                         VrDescontoTxt, ConveniadaChk, PcDescVctoTxt, TipoEnvioCbx, ReciboChk, TributosCbx, PcConveniadasTxt, PcMultaTxt, PcMoraTxt, TarifaEnvioTxt, ContaCreditoTxt, TarifaBoletoTxt, _
                         ContratoFaturarTxt, GrupoTxt, PreviaChk, PlanilhaChk, FechamentoCbx, DiaDeCorteTxt, TipoDePrazoCbx, DiasDePrazoTxt, ObsVencimentoTxt, EmailFaturamentoTxt, ObsBoletoTxt, _
                         ObsTxt, TextoNfTxt, UsarPixChk, TipoPixCbx, ChavePixTxt, CcObrigatorioChk, CcTituloTxt, CcMascaraTxt, OrdenacaoCbx, VoucherCbx, MatriculaCbx, Extra1ObrigatorioChk, _
                         Extra2ObrigatorioChk, Extra1TituloTxt, Extra2TituloTxt, AliqCofinsTxt, FaturaWebChk, PagarMotoristasChk, VrCorridaTxt, PcCorridaTxt, DsTransbordoTxt, VoucherFisicoChk, _
                         GrupoFaturamentoTxt, DtHrAltTxt, UsuarioAltTxt}
        lObjCampos.Add(campo)
      Next
    Catch ex As Exception
      ' Any exception skips the remaining setup steps and is reported through FErro.
      FErro(ex, Me, "")
    End Try
  End Sub

  ''' <summary>
  ''' Brings the form back to a clean consultation state: only the contract field is open for input,
  ''' the tab pages are read-only, the grids are hidden, Enter triggers a search, and Gravar is
  ''' disabled.
  ''' </summary>
  Private Sub Inicializar()
    Try
      ' Assigning a new array each time also resets the selection to the prompt entry "Tipo de
      ' chave PIX".
      TipoPixCbx.DataSource = New String() {"Tipo de chave PIX", "20-pix conta", "21-pix celular", "22-pix e-mail", "23-pix cpf/cnpj", "24-pix ch.aleatória"}
      ContratosTbc.SelectedIndex = 0
      DvwTitulos.Visible = False
      DvwDft.Visible = False
      DvwAlteracoes.Visible = False
      FTxtReadOnly(ContratoTxt, False, False, True, True, True)
      FObjReadOnly(DadosCadastraisTpg, True, True)
      FObjReadOnly(CobrancaTpg, True, True)
      ConsultaCnpjLbl.Visible = False
      ConsultaCnpjTxt.Visible = False
      FConsultaCnpjTxtSetText()
      NovoVencimentoLbl.Enabled = False
      NovoVencimentoTxt.Enabled = False
      AlterarVencimentoBtn.Enabled = False
      wOperacao = EOPeracao.Consulta
      Me.AcceptButton = PesquisarBtn
      PesquisarBtn.Enabled = True
      GravarBtn.Enabled = False
      InicializarNf()
      ' Hiding is reapplied on every reset because the flag is read only once, in Load.
      If BloquearDescontos Then FBloquearDescontos()

      FObjVisibleEnabled(Me.Name, New Object() {PagarMotoristasChk, VrCorridaLbl, VrCorridaTxt, PcCorridaLbl, PcCorridaTxt})
      ' When the list has a single company after the entry at index 0, that company is
      ' preselected.
      If EmpresaCbx.Items.Count = 2 Then EmpresaCbx.SelectedIndex = 1
      ContratoTxt.Focus()
      ContratoTxt.SelectAll()
      ' -1 marks that no invoice row is selected.
      wFtrRowIndex = -1
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub

  ''' <summary>
  ''' Shows the client's CPF/CNPJ digits beside "CNPJ:", ready to be copied into a CNPJ query.
  ''' </summary>
  Private Sub FConsultaCnpjTxtSetText()
    ConsultaCnpjTxt.Text = FSoAlgarismos(CpfCnpjTxt.Text)
  End Sub

  ''' <summary>
  ''' Hides the percentage and amount discount inputs and their labels. Their values stay in place,
  ''' because only visibility changes.
  ''' </summary>
  Sub FBloquearDescontos()
    PcDescLbl.Visible = False
    PcDescTxt.Visible = False
    VrDescontoTxt.Visible = False
    PcDescVctoLbl.Visible = False
    PcDescVctoTxt.Visible = False
  End Sub

  ''' <summary>
  ''' Locks the invoice-data fields and disables both of their buttons until a record enables them.
  ''' </summary>
  Private Sub InicializarNf()
    FTxtReadOnly({NfTxt, CodigoVerificacaoTxt, NfEmitidaEmDataTxt, NfEmitidaEmHoraTxt}, False, True, False, True, True)
    GravarDadosNfBtn.Enabled = False
    ApagarDadosNfBtn.Enabled = False
  End Sub

  Private Sub DvwContratos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContratos.CellDoubleClick
    Try
      ' Header clicks report a row index of -1 and are ignored.
      If e.RowIndex >= 0 Then
        ContratosTbc.SelectedIndex = 0
        ' The contract number from the clicked row goes into the search field, and then the normal
        ' search runs on the first tab.
        ContratoTxt.Text = FInteiro(DvwContratos("contrato", e.RowIndex).Value)
        Pesquisar()
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub

  Private Sub ExibirCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ExibirCbx.SelectedIndexChanged
    If ExibirCbx.SelectedIndex <> 0 Then ContratoTxt.Text = ""
  End Sub

  ''' <summary>
  ''' Lists active clients' addresses, one line per distinct lower-cased address per contract.
  ''' Contracts whose address pieces contain more than one "@" are collected for a warning. The file
  ''' gets an .xls name but holds tab-separated text in code page 850.
  ''' </summary>
  Private Sub EmailBtn_Click(sender As Object, e As EventArgs) Handles EmailBtn.Click
    Dim txtbat As String
    Dim txt As String = ""
    Dim arquivo As StreamWriter = Nothing
    Dim Lista As New List(Of String)
    Dim erro As String
    Try
      txtbat = wpPastaDocumentos & "\JalviRenEmails.bat"
      txt = wpPastaDocumentos & "\JalviRenEmails.xls"
      arquivo = New StreamWriter(txt, False, Encoding.GetEncoding(850))
      erro = ""
      ' isnull(CldEmail+',','') yields an empty string when CldEmail is null. Semicolons become
      ' commas so that both columns split the same way. The contracts grid is reused as the data
      ' holder and is hidden again at the end.
      FDvwFill(DvwContratos, JalviRenSql.Connection, "select CldContrato[contrato], CldNome[nome], replace(isnull(CldEmail+',','')+isnull(CldEmailFaturamento,''),';',',')[e-mail] from TB_CLD where CldSituacao=1 and isnull(CldEmail+',','')+isnull(CldEmailFaturamento,'')<>'' order by CldContrato", "", True, False, True, "")
      arquivo.WriteLine(String.Format("{1}{0}{2}{0}{3}", vbTab, "contrato", "nome", "e-mail"))
      For n As Integer = 0 To DvwContratos.RowCount - 1
        Lista.Clear()
        Lista.AddRange(FTexto(DvwContratos("e-mail", n).Value, 0).Split(","))
        For j As Integer = 0 To Lista.Count - 1
          Lista(j) = Lista(j).ToLower
          If Lista(j).Split("@").Count > 2 Then erro = erro & If(erro = "", "", ", ") & FInteiro(DvwContratos("contrato", n).Value)
        Next
        ' Sorting places duplicates next to each other, so comparing each entry with the previous
        ' one writes each address once. Empty pieces sort first and match the initial empty value
        ' of anterior, so they are never written.
        Lista.Sort()
        Dim anterior As String = ""
        For j As Integer = 0 To Lista.Count - 1
          If Lista(j) <> anterior Then
            anterior = Lista(j)
            arquivo.WriteLine(String.Format("{1}{0}{2}{0}{3}", vbTab, FInteiro(DvwContratos("contrato", n).Value), FSemAcentos(FTexto(DvwContratos("nome", n).Value, 0), 0, False), FTexto(anterior, 0)))
          End If
        Next
      Next
      arquivo.Flush()
      arquivo.Close()
      ' The batch file only starts the spreadsheet file with excel.exe and then exits.
      arquivo = New StreamWriter(txtbat)
      arquivo.Write(String.Format("@echo off{0}cmd.exe /c start excel.exe ""{1}""{0}exit{0}", vbCrLf, txt))
      arquivo.Flush()
      arquivo.Close()
      arquivo.Dispose()
      If erro <> "" Then FMsg(String.Format("Contratos com erro no e-mail:{0}{0}{1}", vbCrLf, erro), MessageBoxIcon.Exclamation)
      ' Passing False for Wait means the form does not wait for the batch file to finish.
      Shell("""" & txtbat & """", AppWinStyle.MinimizedFocus, False, -1)
      DvwContratos.Visible = False
    Catch ex As Exception
      ' On failure the open writer is released, and the message names the export file path.
      If arquivo IsNot Nothing Then arquivo.Dispose()
      FMsg(String.Format("Não foi possível criar o arquivo:{0}{0}{1}", vbCrLf, txt), MessageBoxIcon.Exclamation)
    End Try
  End Sub

  Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
    Pesquisar()
  End Sub

  Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
    ' Closes only from search mode; otherwise returns to it.
    If PesquisarBtn.Enabled Then
      Close()
    Else
      Inicializar()
    End If
  End Sub

  Private Sub FRMCLDI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Pairs with the FFrmLoadWLS call made in Load.
    FFrmSaveWLS(Me, "")
  End Sub

End Class
