' Sets up the payments form when it opens and resets its controls for each new search. The load
' handler lays out the controls, reads the user's permissions and stored settings, fills the combo
' boxes and restricts which controls the user may use. It then warns about unreleased and rejected
' payments. Inicializar must run only after aObjetos and aObjetosHabilitados are filled, because
' it enables or disables controls from them. PesquisarRejeitados relies on wOcorrencias, which the
' load handler builds from the standardized occurrence list when that option is on.
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports System.Data.SqlClient

Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    Private Sub FRMLDPI1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' ***********************************************************************************************************************************************************************
            DvwResumo.Location = New Point(12, 12)
            ' The summary grid and the payments grid sit side by side on the same row. The image
            ' box and the browser are placed at the same spot and start hidden.
            DvwResumo.Size = New Size(252, 341)
            DvwPagamentos.Location = New Point(270, 12)
            DvwPagamentos.Size = New Size(732, 341)
            ImagemPbx.Location = New Point(625, 0)
            ImagemPbx.Size = New Size(365, 510)
            ImagemPbx.Visible = False
            Brw.Location = ImagemPbx.Location
            Brw.Size = ImagemPbx.Size
            Brw.Visible = False
            ' "Empresa" goes at index 0 as the placeholder, so real companies start at index 1.
            ' The check at the SelectedIndex assignment further down depends on this.
            lEmpresa.Add("Empresa")
            For x = 1 To lEmpresaDados.Count - 1
                lEmpresa.Add(aEmpresa(x))
            Next
            PodeRealizarLancamentos = FPermissaoPara("FRMLDPI1-Pode realizar lançamentos")
            PodeRealizarOutros = FPermissaoPara("FRMLDPI1-Pode realizar outros")
            ' A user with neither the entries permission nor the "others" permission cannot use
            ' the form, so it closes. The rest of the setup is skipped.
            If Not PodeRealizarLancamentos And Not PodeRealizarOutros Then
                Me.Close()
                Exit Sub
            End If
            UtilizarOcorrenciasPadronizadas = FBoolean(FOcrSelect("FRMLDPP2-utilizar ocorrências em JalviRen.dbo.TB_OCR"))
            If UtilizarOcorrenciasPadronizadas Then
                lOcorrenciasPrevistas = FOcrList("Pagamentos/Retorno/Ocorrências/Rejeições previstas", "DIVERSOS", "JalviRen")
                ' Because "Selecione" is inserted first, it becomes the first item of
                ' wOcorrencias. Each real code after it is then preceded by a comma, which the
                ' LIKE filter in PesquisarRejeitados needs.
                lOcorrenciasPrevistas.Insert(0, "Selecione")
                wOcorrencias = ""
                If lOcorrenciasPrevistas.Count > 0 Then
                    For x = 0 To lOcorrenciasPrevistas.Count - 1
                        ' Only the text before the first "-" is kept as the code. For example,
                        ' "A1-Some reason" contributes "A1", and the list grows to "Selecione,A1".
                        lOcorrencias.Add(lOcorrenciasPrevistas(x).Split("-")(0))
                        wOcorrencias &= If(wOcorrencias = "", "", ",") & lOcorrencias(lOcorrencias.Count - 1)
                    Next
                End If
            End If
            ' ***********************************************************************************************************************************************************************
            PodeGerarRelatConfDeTerceiros = FPermissaoPara("FRMLDPI1-Pode gerar relatório de conferência de terceiros")
            SincronizarTabelas = FBoolean(FOcrSelect("FRMLDPI1-sincronizar TB_PFJ e TB_CFJ com TB_CTA, TB_CLD e TB_MTR"))
            UtilizarCreditoDebitoNoCabecalhoDoExtrato = FBoolean(FOcrSelect("FRMLDPI1-utilizar crédito/débito no cabeçalho do extrato"))
            wPfjGrupoContas = FStringDefault(FTexto(FOcrSelect("FRMLDPI1-PfjGrupo x Contas"), 0), "1")
            lGrupo = FSqlStringList("select convert(varchar(2), TfjTipo)+'-'+TfjNome from TB_TFJ", "Selecione")
            wGrupo = CInt(FInteiro(FOcrSelect("FRMLDPI1-Grupo padrão pagamento favorecidos")))
            FavorecidoCbx.DataSource = lGrupo
            ' SelectedIndex is a position in lGrupo. The setting must therefore count "Selecione"
            ' as index 0 and stay within the list's length.
            FavorecidoCbx.SelectedIndex = wGrupo
            wEmpresa = FInteiro(FOcrSelect("FRMLDPI1-empresa"))
            wConta = FInteiro(FOcrSelect("FRMLDPI1-conta"))
            ' If a setting is empty, the fallback passed in is used: 15 days to report a payment
            ' and 5 days to pay. Both values feed the date rules of the payment and paid-on fields
            ' below.
            wPrazoParaInformarPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMLDPI1 - Prazo para informar pagamento (dias)")), 15)
            wPrazoParaPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMLDPI1 - Prazo para pagamento (dias)")), 5)
            wSituacaoNovosPagamentos = FInteiroDefault(FInteiro(FOcrSelect("FRMLDPI1-situação novos pagamentos")), 2)
            EnvioDeEmail = FBoolean(FOcrSelect("FRMLDPI1-envio de e-mail"))
            Dim aDvw() As DataGridView = {DvwPesquisa, DvwRemessa, DvwResumo, DvwLancamentos, DvwNfPrestadores, DvwPagamentos, DvwResumoBoletos, DvwAplicacoes, DvwOutros}
            FDvwBotaoDireitoMouse(aDvw)
            Dim aReadOnly() As TextBox = {DataTxt, ValorTxt, ContaIdNomeTxt, CadastroRefNomeTxt, FavorecidoNomeTxt, HistoricoNomeTxt, GrupoIdNomeTxt, ErrosTxt,
                                  NomeTxt, CpfCnpjTxt, ChavePixTxt, TipoPixTxt, NomeTitularTxt, CpfCnpjTitularTxt, ContaPgtTxt, DtPagamentoTxt, VrPagoTxt, LdpCadastroTxt, TotalTxt, CtaNomeTxt}
            ' The read-only fields only display looked-up or computed values.
            FTxtReadOnly(aReadOnly, True, False, True, True, True)
            FTxtGotFocus(PedidoTxt, "Pedido,N,9,0,,TRUE")
            FTxtGotFocus(ContaIdTxt, "Conta,TA,1,100")
            FTxtGotFocus(CadastroRefTxt, "Cadastro,TA,1,100")
            FTxtGotFocus(FavorecidoTxt, "Favorecido,TA,0,100")
            FTxtGotFocus(HistoricoTxt, "Histórico,TA,1,100")
            FTxtGotFocus(ComplementoTxt, "Complemento,TA,0,100")
            FTxtGotFocus(GrupoIdTxt, "Grupo,TA,0,100")
            FTxtGotFocus(FormaPagamentoTxt, "Forma pagto,TA,0,100")
            ' With the fallback values, the rule string becomes "Pagamento,D,O,15,5".
            FTxtGotFocus(PagamentoTxt, $"Pagamento,D,O,{wPrazoParaInformarPagamento},{wPrazoParaPagamento}")
            FTxtGotFocus(VrPagamentoTxt, "Vr.pagamento,N,9,2,,FALSE")
            FTxtGotFocus(PagoEmTxt, $"pago em,D,O,{wPrazoParaInformarPagamento},{wPrazoParaPagamento}")
            ' ***********************************************************************************************************************************************************************
            ExcluirLancamentosBtn.Enabled = False
            ' ***********************************************************************************************************************************************************************
            EmpresaCbx.DataSource = lEmpresa
            SituacaoCbx.DataSource = LDP.taLdpSituacao
            ' The entries grid, the service-provider invoice grid and the remittance text box all
            ' take the payments grid's position and size. They therefore share one area, and their
            ' Visible flags decide which one shows.
            DvwLancamentos.Location = DvwPagamentos.Location
            DvwLancamentos.Size = DvwPagamentos.Size
            DvwLancamentos.Anchor = DvwPagamentos.Anchor
            DvwNfPrestadores.Location = DvwPagamentos.Location
            DvwNfPrestadores.Size = DvwPagamentos.Size
            DvwNfPrestadores.Anchor = DvwPagamentos.Anchor
            RemessaTxt.Location = DvwPagamentos.Location
            RemessaTxt.Size = DvwPagamentos.Size
            RemessaTxt.Visible = False
            ImagemPbx.Visible = False
            PodeCreditarPix = FPermissaoPara("FRMLDPI1-pode creditar PIX")
            PodeExcluirLancamentos = FPermissaoPara("FRMLDPI1-pode excluir lançamentos")
            PodeLiberarIndicacaoDePagamento = FPermissaoPara("FRMLDPI1-pode liberar indicação de pagamento")
            PodeDebitarSaldoDevedor = FPermissaoPara("FRMLDPI1-pode debitar saldo devedor")
            PodeRealizarPagamentosTransferencias = FPermissaoPara("FRMLDPI1-Pode realizar pagamentos/transferências")
            PodeGerarRemessa = FPermissaoPara("FRMLDPI1-pode gerar remessa")
            PagamentosTransferenciasGbx.Visible = PodeRealizarPagamentosTransferencias Or PodeRealizarLancamentos
            PodeImportarPlanilhaDePagamentos = FPermissaoPara("FRMLDPI1-Pode importar planilha de pagamentos")
            PodeAtivarInativarCadastros = FPermissaoPara("FRMLDPI1-Pode ativar/inativar cadastros")
            PodeIncluirPagamentosEletronicosVencidos = FPermissaoPara("FRMLDPI1-Pode incluir pagamentos eletrônicos vencidos")
            PodeProcessarPagamentosEmContasDeOutroCnpj = FPermissaoPara("FRMLDPI1-Pode processar pagamentos em contas de outro CNPJ")
            PodeAnexarDocumentos = FPermissaoPara("FRMLDPI1-pode anexar documentos aos lançamentos")
            PodeDescartarDocumentos = FPermissaoPara("FRMLDPI1-pode descartar documentos de lançamentos")
            PodeAlterarDescricaoLancamentosExtrato = FPermissaoPara("FRMLDPI1-Alterar descrição de lançamentos no extrato")
            AnexarDocumentosChk.Enabled = PodeAnexarDocumentos
            ComLeituraOptica = FBoolean(FOcrSelect("FRMLDPI1-Com leitura optica"))
            ImportacaoGbx.Visible = PodeImportarPlanilhaDePagamentos
            wCodigoBarra4TxtSizeWidth = CodigoBarra4Txt.Size.Width
            FormaPagamentoCbx.DataSource = aFormaPagamento
            DebitarCreditarBtn.Enabled = PodeDebitarSaldoDevedor
            ' An empty setting plus ",,,,,,," splits into eight items, so index 4 used on the next
            ' line is always valid.
            aEletronicoPagar = (FTexto(FOcrSelect("FRMDPTI1 - Pagamento eletrônico"), 0) & ",,,,,,,").Split(",")
            wCampoQru = aEletronicoPagar(4)
            EmailComHorarioNasCorridas = FBoolean(FOcrSelect("FRMDPTI1 - E-mail com horário nas corridas?"))
            OmitirNumeroDeContrato = FBoolean(FOcrSelect("FRMDPTI1 - OMITIR número de contrato no e-mail?"))
            ConfirmacaoParaPagamentoIndividualDeBoleteiro = FBoolean(FOcrSelect("FRMLDPI1-Confirmação para pagamento individual de boleteiro"))
            ' The entry history range falls back to "1000,2999", giving two items after the split.
            aHistoricos = FStringDefault(FTexto(FOcrSelect("FRMLDPI1-faixa históricos lançamentos"), 0), "1000,2999").Split(",")
            wContaIdWhere = FTexto(FOcrSelect($"FRMLDPI1-ContaId (regra para aceite usuário {wpLogin})"), 0)
            wGrupoWhere = FTexto(FOcrSelect($"FRMLDPI1-GrupoId (regra para aceite usuário {wpLogin})"), 0)
            ' The group rule is looked up per login first, then as a general setting, then from
            ' the literal fallback condition.
            If wGrupoWhere = "" Then wGrupoWhere = FStringDefault(FTexto(FOcrSelect("FRMLDPI1-GrupoId (regra para aceite)"), 0), "GrpTipo in (1,2) and GrpSubGrupo>0")
            wVrMinimoDarf = Val(FOcrSelect("Valor mínimo DARF"))
            aDarfGpsCodigos = FTexto(FOcrSelect("FRMLDPI1-DARFs (códigos)"), 0).Split(",")
            aDarfGpsTipos = FTexto(FOcrSelect("FRMLDPI1-DARFs (tipos)"), 0).Split("|")
            aTipoAplicacao = FTexto(FOcrSelect("aTipoAplicacao"), 0).Split(",")
            HabilitarDadosDePedido = FBoolean(FOcrSelect("FRMLDPI1-Habilitar dados de pedido"))
            ' A Master user is asked directly when the setting leaves order data turned off.
            ' Answering Yes turns it on for this session only.
            If Master And Not HabilitarDadosDePedido Then HabilitarDadosDePedido = FYesNo("Habilitar dados de pedido?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes
            PedidoLbl.Visible = HabilitarDadosDePedido
            PedidoTxt.Visible = HabilitarDadosDePedido
            PedidoBtn.Visible = HabilitarDadosDePedido
            DataLbl.Visible = HabilitarDadosDePedido
            DataTxt.Visible = HabilitarDadosDePedido
            ValorLbl.Visible = HabilitarDadosDePedido
            ValorTxt.Visible = HabilitarDadosDePedido
            ' An empty setting splits into one empty item, so the application-type combo is shown
            ' only when two or more types are configured.
            TipoAplicacaoCbx.Visible = aTipoAplicacao.Length > 1
            TipoAplicacaoCbx.DataSource = aTipoAplicacao
            wBancoPreferencial = FInteiro(FOcrSelect("FRMLDPI1-Banco preferencial pagamentos eletrônicos"))
            GravarGrupoIdEmLdpGrupoIdContabil = FPermissaoPara("FRMLDPI1-Gravar GrpGrupoId em LdpGrupoIdContabil")
            aObjetosHabilitados = FTexto(FOcrSelect($"FRMLDPI1-Objetos habilitados para {wpLogin}"), 0).Split(",")
            ' Controls are matched by Name against aObjetosHabilitados inside Inicializar. A
            ' control left out of this array is never restricted.
            aObjetos = {FavorecidoCbx, FormaPagamentoCbx, TipoAplicacaoCbx, GravarBtn, ExtratoBtn, SaldoBtn, NovoBtn,
                        ImpressaoBtn, TxtBtn, DarfBtn, PrnBtn, GpsBtn, NfPrestadoresBtn, ConfirmadoBtn, RejeitadoBtn,
                        ExcluirLancamentosBtn, ProcessarBtn, DebitarCreditarBtn, EnviarEmailBtn,
                        EmpresaCbx, ContaCbx, SituacaoCbx, PesquisarBtn, PagarGerarRemessaBtn, LiberarBtn}
            ' Inicializar must come after aObjetos and aObjetosHabilitados are assigned, because
            ' it reads both.
            Inicializar()
            ' When lEmpresa holds the placeholder plus exactly one company, that company is
            ' selected automatically. Otherwise the stored index is used.
            EmpresaCbx.SelectedIndex = If(lEmpresa.Count = 2, 1, wEmpresa)
            wTituloReciboEmail = FTexto(FOcrSelect("FRMDPTI1 título do recibo enviado por e-mail"), 0)
            BradescoObrigarDvAgencia = FBoolean(FOcrSelect("Bradesco: obrigar DV agência"))
            Me.ProcessarSomentePix = FBoolean(FOcrSelect("FRMLDPI1-Processar somente PIX"))
            Me.MdiParent = MDIPrincipal
            ' The size at load time becomes the minimum, so the form cannot shrink below its
            ' designed layout.
            Me.MinimumSize = Me.Size
            Me.CancelButton = SairBtn
            ' Appending "||" makes the split produce at least three items, so indexes 0 to 2 are
            ' always valid.
            aParametros = (FTexto(FFrmLoadWLS(Me, True, True), 0) & "||").Split("|")
            PastaRemessas = aParametros(0)
            PastaDarfGps = aParametros(1)
            PastaNfPrestadores = aParametros(2)
            ' Enter triggers the search only for users who cannot make payments or transfers.
            If Not PodeRealizarPagamentosTransferencias Then Me.AcceptButton = PesquisarBtn
            ' The query counts entries with history 201 and status 1 dated before today, and sums
            ' their amounts. It returns them as one "count|sum" string. isnull yields "0|0.00"
            ' when no rows match.
            wSelect = $"declare @Quant int=0,{vbCrLf}        @Valor numeric(12,2)=0.00{vbCrLf}{vbCrLf}select  @Quant=count(1), @Valor=sum(LdpValor) from TB_LDP where LdpHistorico=201 and LdpSituacao=1 and LdpData<convert(date,sysdatetime()){vbCrLf}select  convert(varchar(9), isnull(@Quant,0))+'|'+convert(varchar(15), isnull(@Valor,0.00)){vbCrLf}"
            aQuantValor = FTexto(FSqlExecuteScalar(wSelect), 0).Split("|")
            wQuantNaoLiberada = Val(aQuantValor(0))
            wValorNaoLiberado = Val(aQuantValor(1))
            ' The stored account is selected only if it exists in ContaCbx. Otherwise the current
            ' selection is kept.
            If ContaCbx.Items.IndexOf(wConta.ToString) >= 0 Then ContaCbx.SelectedIndex = ContaCbx.Items.IndexOf(wConta.ToString)
            If wQuantNaoLiberada > 0 Or wValorNaoLiberado > 0 Then FMsg($"ATENÇÃO: {wQuantNaoLiberada} pagamento(s) / {FdecimalMask(wValorNaoLiberado, True, False, 0)} de dias anteriores não liberado(s)", MessageBoxIcon.Warning)
            Dim aBtn() As Button = {ExtratoBtn, NovoBtn, TxtBtn, PrnBtn, SaldoBtn, ImpressaoBtn, DarfBtn, GpsBtn, PesquisarBtn, SairBtn}
            ' These buttons are taken out of the tab order, so Tab moves only between the
            ' data-entry controls.
            FBtnTabStop(aBtn, False)
            ArquivoPdfBtn.Visible = False
            PesquisarRejeitados()
            ' If rejected entries exist, SituacaoCbx is left unchanged and TotalTxt shows the
            ' yellow warning. Otherwise the stored status index is applied.
            If wQtRejeitados > 0 Then
                FTxtTextoCor(TotalTxt, $"ATENÇÃO: {wQtRejeitados} lançamento(s) rejeitado(s)", Color.Yellow, True)
            Else
                SituacaoCbx.SelectedIndex = CInt(FInteiro(FOcrSelect("FRMLDPI1-SituacaoCbx")))
            End If
            wWhereEmpresasMarcadasCom = FOcrSelectParametroDoUsuario("FRMLDPI1-Lançamentos somente em empresas marcadas com")
            ' The marker is wrapped in pipes to form a SQL fragment. For example, "X" becomes "
            ' and PfjDiversos like '%|X|%'", which matches only the whole marker between pipes in
            ' the field.
            If wWhereEmpresasMarcadasCom <> "" Then wWhereEmpresasMarcadasCom = $" and PfjDiversos like '%|{wWhereEmpresasMarcadasCom}|%'"
            wWhereContasMarcadasCom = FOcrSelectParametroDoUsuario("FRMLDPI1-Lançamentos somente em Contas marcadas com")
            If wWhereContasMarcadasCom <> "" Then wWhereContasMarcadasCom = $" and CfjDiversos like '%|{wWhereContasMarcadasCom}|%'"
            If SincronizarTabelas Then FAtualizarTabelas()
            ' These counts overwrite the ones PesquisarRejeitados set, and they count every entry
            ' with status 5 or 8. This is broader than its PIX and occurrence-code filter.
            wQtRejeitadosLiberar = CInt(FInteiro(FSqlExecuteScalar($"select count(1) from TB_LDP where LdpSituacao=5")))
            wQtRejeitadosExcluir = CInt(FInteiro(FSqlExecuteScalar($"select count(1) from TB_LDP where LdpSituacao=8")))
            wRejeitados = $"Lançamentos rejeitados{L}"
            If wQtRejeitadosLiberar > 0 Then wRejeitados &= $"{L}A liberar: {wQtRejeitadosLiberar}"
            ' With 3 entries to release and none to delete, the message lists only "A liberar: 3".
            ' Nothing is shown when both counts are zero.
            If wQtRejeitadosExcluir > 0 Then wRejeitados &= $"{L}A excluir: {wQtRejeitadosExcluir}"
            If wQtRejeitadosLiberar > 0 Or wQtRejeitadosExcluir > 0 Then FMsg(wRejeitados, MessageBoxIcon.Warning)
        Catch ex As Exception
            ' Any error during setup goes to FErro, and the steps after the failing one are
            ' skipped.
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Counts PIX entries rejected with a listed occurrence code. Status 5 entries are those to
    ''' release and status 8 entries those to delete. It stores both filters for reuse and leaves
    ''' the total in wQtRejeitados.
    ''' </summary>
    Private Sub PesquisarRejeitados()
        ' Without standardized occurrences, the code list comes from a single setting with a
        ' leading comma added. That way its first code can also match the ",code," pattern.
        If Not UtilizarOcorrenciasPadronizadas Then wOcorrencias = "," & FTexto(FOcrSelect("Pagamentos/Retorno/Ocorrências"), 0)
        ' The list gets a trailing comma, and LdpMotivoRejeicao is wrapped in commas for the
        ' match. For example, ",AB,CD," contains ",CD,", so a reason of "CD" matches, while "C"
        ' does not.
        wWhereRejeitadosLiberar = $"LdpTipoPix>0 and LdpSituacao=5 and '{wOcorrencias},' like '%,'+LdpMotivoRejeicao+',%'"
        wSelect = $"select count(1)[rejeitados] from TB_LDP where {wWhereRejeitadosLiberar}"
        wQtRejeitadosLiberar = FSqlExecuteScalar(wSelect)
        wWhereRejeitadosExcluir = $"LdpTipoPix>0 and LdpSituacao=8 and '{wOcorrencias},' like '%,'+LdpMotivoRejeicao+',%'"
        wSelect = $"select count(1)[rejeitados] from TB_LDP where {wWhereRejeitadosExcluir}"
        wQtRejeitadosExcluir = FSqlExecuteScalar(wSelect)
        ' The total is the sum of both counts and drives the yellow warning in the load handler.
        wQtRejeitados = wQtRejeitadosLiberar + wQtRejeitadosExcluir
    End Sub

    ''' <summary>
    ''' Returns the form to its empty search state. It creates new account and favored-party
    ''' objects, hides the result grids and disables the action buttons. Finally it reapplies the
    ''' user's allowed-control list.
    ''' </summary>
    Private Sub Inicializar()
        Try
            cCFJ = New CFJ
            cCfjFavorecido = New CFJ
            cPfjFavorecido = New PFJ
            CadastroTxt.Text = ""
            ExibirTodosChk.Checked = False
            ' The search range starts as today only.
            DePkr.Value = Now.Date
            AtePkr.Value = Now.Date
            DvwResumo.Visible = False
            DvwLancamentos.Visible = False
            DvwNfPrestadores.Visible = False
            DvwPagamentos.Visible = False
            FavorecidoGbx.Visible = False
            RemessaTxt.Visible = False
            TotalTxt.Visible = False
            ProcessarBtn.Enabled = False
            RejeitadoBtn.Visible = False
            ConfirmadoBtn.Visible = False
            ExcluirLancamentosBtn.Visible = False
            ' Status index 3 turns the action button into "Remessa". Every other status shows
            ' "Pagar".
            PagarGerarRemessaBtn.Text = If(SituacaoCbx.SelectedIndex = 3, "&2-Remessa", "&2-Pagar")
            PagarGerarRemessaBtn.Enabled = False
            LiberarBtn.Enabled = False
            FTxtReadOnly(LancamentosTxt, False, True, True, True, True)
            If ProcessarSomentePix Then SomentePixChk.Checked = True
            If ProcessarSomentePix Then SomentePixChk.Visible = False
            ' "*" as the first item enables every listed control. Otherwise only controls whose
            ' Name appears in the setting are enabled, and the rest are disabled.
            If aObjetosHabilitados(0) <> "*" Then
                For z = 0 To aObjetos.Count - 1
                    aObjetos(z).Enabled = aObjetosHabilitados.Contains(aObjetos(z).Name)
                Next
            End If
            ' The payment-method text box follows the payment-method combo's enabled state. It is
            ' cleared when disabled, so no stale method is kept.
            FormaPagamentoTxt.Enabled = FormaPagamentoCbx.Enabled
            If Not FormaPagamentoCbx.Enabled Then FormaPagamentoTxt.Text = ""
        Catch ex As Exception
            ' Any error while resetting goes to FErro, and the remaining reset steps are skipped.
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
