' Prepares the deposit form when it loads. It first runs three database updates, then reads many
' text-keyed settings through FOcrSelect and user rights through FPermitido, FPermissaoPara and
' FPmsSelect into form-level fields. It then binds combo boxes, stacks grids and previews over
' each other, sets date ranges, and shows or hides controls to match those values. Several steps
' split a setting on a separator and index into the result, so each setting's format matters. All
' of this runs inside one Try, and the only early return besides an exception is an unrecognised
' billing-period setting, which closes the form.
Imports System.Data.SqlClient

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    Private Sub FRMDPTI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' An exception at any step jumps straight to FErro with this form, so every field and
        ' control after the failing line is left untouched by this method.
        Try

            lPerfilNome = FSqlStringList("select ltrim(str(PfiSequencia))+'-'+PfiNome from TB_PFI where PfiSituacao=1 and PfiInvestidor=0 and PfiSequencia>0 order by PfiSequencia", "Todos")
            lPerfil = FSqlStringList("select ltrim(str(PfiPerfil)) from TB_PFI where PfiSituacao=1 and PfiInvestidor=0 and PfiSequencia>0 order by PfiSequencia", "Todos")
            EletronicoPerfilCbx.DataSource = lPerfilNome

            'ATUALIZA NDC COM NDC DO DEPÓSITO
            FSqlExecuteScalar(wUpdateIblDepositoComCrfDeposito)

            'ATUALIZA CRF COM IBL
            FSqlExecuteScalar(wUpdateCrfIdComIblId)

            'SE SOLICITADO, FAZ AUTOMATICAMENTE OS DEPÓSITOS DAS CORRIDAS ATENDIDAS POR TERCEIROS
            If FBoolean(FOcrSelect("FRMDPTI1-depósito automático de corridas eletrônicas atendidas por terceiros")) Then FSqlExecuteScalar(wDepositoAutomaticoDeCorridasEletronicasAtendidasPorTerceiros)

            'VERIFICA SE ESTA RD PERMITE CONTRATO DIFERENCIADO
            wRdComPerfilDiferenciado = FOcrSelect("RD com perfil diferenciado")
            ' With no setting, the profile is 0 and both lists are empty, so no contract or
            ' payment form can match them. PodeInformarValorDiferenciado is set only in the Else
            ' branch.
            If wRdComPerfilDiferenciado = "" Then
                wPerfilDiferenciado = 0
                PerfilDiferenciadoChk.Text = ""
                aContratosDiferenciados = New String() {}
                aFormaPagtoDiferenciados = New String() {}
            Else
                'RdID|Perfil|contratos A;B|Formas pagto CRD;CHQ|POD ENVIAR VALOR DIFERENTE=SIM|E-MAIL INDIVIDUALIZADO=CRFCNR
                wPerfilDiferenciado = FInteiro(wRdComPerfilDiferenciado.Split("|")(0))
                ' The field must hold at least five "|"-separated parts or the indexes below
                ' throw, and the outer Catch then skips the rest of the form setup. The contract
                ' and payment-form lists are split on semicolons.
                PerfilDiferenciadoChk.Text = wRdComPerfilDiferenciado.Split("|")(1)
                ' Example: "7|P|A;B|CRD|x" gives profile 7, check-box text "P", contracts
                ' {"A","B"} and payment forms {"CRD"}.
                aContratosDiferenciados = wRdComPerfilDiferenciado.Split("|")(2).Split(";")
                aFormaPagtoDiferenciados = wRdComPerfilDiferenciado.Split("|")(3).Split(";")
                PodeInformarValorDiferenciado = FBoolean(wRdComPerfilDiferenciado.Split("|")(4))
            End If

            'INÍCIO ÚNICO DAS CORRIDAS ELETRÔNICAS
            wInicioUnico = FData(FOcrSelect("FRMDMCI1-Início único"), True)

            SoAceitarContratosDaMesmaEmpresa = FBoolean(FOcrSelect("RD: só aceitar contratos da mesma empresa"))
            EnviarEmailParaUnidade = FBoolean(FOcrSelect("RD: ENVIAR E-MAIL PARA UNIDADE"))

            'PERMITIR UPLOAD DE VOUCHERS
            wPermitirUploadDeVouchers = FTexto(FOcrSelect("Permitir upload de vouchers"), 0).ToUpper
            ' Uploads are on when the upper-cased setting is blank or "TRUE". Any other text turns
            ' them off, so a missing setting enables them.
            PermitirUploadDeVouchers = {"", "TRUE"}.Contains(wPermitirUploadDeVouchers)
            wTamanhoMaximoImagem = FInteiro(FOcrSelect("RD-Tamanho máximo imagem voucher"))
            ' A result of 0 from FInteiro falls back to 64.
            If wTamanhoMaximoImagem = 0 Then wTamanhoMaximoImagem = 64

            'TIPO DE IMPRESSÃO DO RECIBO: MATRICIAL OU TRADICIONAL
            wModeloReciboMatricial = FInteiro(FOcrSelect("RD: modelo recibo matricial"))

            aEspacamentoLinhasMargem = FStringDefault(FTexto(FOcrSelect("RD impressão: espaçamento/linhas/margem"), 0), "|0|44|4").Split("|")
            wEspacamento = aEspacamentoLinhasMargem(1)
            wLinhas = aEspacamentoLinhasMargem(2)
            wMargem = aEspacamentoLinhasMargem(3)

            ' FDecimalDefault supplies 5000 as the alert value and 15000 as the limit when the
            ' settings give nothing usable.
            wVrAlerta = FDecimalDefault(Fdecimal(FOcrSelect("FRMDPTI1-valor alerta")), 5000)
            wVrLimite = FDecimalDefault(Fdecimal(FOcrSelect("FRMDPTI1-valor limite")), 15000)

            cDPT = New DPT(0)

            ' Size20pixelsMaior is the launches grid's size with 38 pixels added to the height.
            ' DvwDepositantes, BoletoPbx and BoletoBrw all take it at the grid's location, so they
            ' overlay DvwLancamentos in the same place.
            Dim Size20pixelsMaior = New Size(DvwLancamentos.Size.Width, DvwLancamentos.Size.Height + 38)
            ' DvwDepositos starts at Y 0, and its height adds the grid's Y offset, so it ends at
            ' the same bottom edge. Example: for a grid at Y 100 with height 300, the others span
            ' 100 to 438 and deposits span 0 to 438.
            FDvwLocationSize(DvwDepositos, New Point(DvwLancamentos.Location.X, 0), New Size(DvwLancamentos.Size.Width, DvwLancamentos.Size.Height + DvwLancamentos.Location.Y + 38))
            FDvwLocationSize(DvwDepositantes, DvwLancamentos.Location, Size20pixelsMaior)
            ' The image grid sits exactly over the boleto grid.
            DvwImagens.Location = DvwBoletos.Location
            DvwImagens.Size = DvwBoletos.Size
            BoletoPbx.Location = DvwLancamentos.Location
            BoletoPbx.Size = Size20pixelsMaior
            BoletoPbx.SizeMode = PictureBoxSizeMode.Zoom
            BoletoBrw.Location = DvwLancamentos.Location
            BoletoBrw.Size = Size20pixelsMaior

            InicializarFaturamento()

            ' Each history of group F is appended after a "|". When the field starts empty, the
            ' split at the combo binding yields a blank first item and then one "code-description"
            ' item per row. ExecuteReader needs JalviRenSql.Connection to be open already.
            Using CmdHtr = New SqlCommand("select ltrim(str(HtrHistorico))+'-'+HtrDescricao[Historico] from TB_HTR where HtrGrupo='F'", JalviRenSql.Connection)
                Using DrHtr = CmdHtr.ExecuteReader
                    While DrHtr.Read() : wCreditarDebitar &= "|" & DrHtr("Historico").ToString
                    End While
                End Using
            End Using

            ' DvwResumo briefly holds the distinct cut-off days so that each one can be appended
            ' after a comma. Example: days 5 and 20 give ",5,20", which the split at the
            ' DiaDeCorteCbx binding turns into {"", "5", "20"}.
            FDvwFill(DvwResumo, JalviRenSql.Connection, "select CldDiaDeCorte from TB_CLD group by CldDiaDeCorte order by CldDiaDeCorte") : For wPos = 0 To DvwResumo.RowCount - 1 : wDiaDeCorte &= "," & DvwResumo("CldDiaDeCorte", wPos).Value.ToString : Next

            FCbxGotFocus(CreditarDebitarCbx, "Histórico,O")
            FTxtGotFocus(CreditarDebitarTxt)
            CreditarDebitarCbx.DataSource = wCreditarDebitar.Split("|")
            ' The due date defaults to ten days ahead. Credit and debit dates are limited to the
            ' last 31 days up to today.
            DbtVencimentoPkr.Value = Today.AddDays(10D)
            CreditarDebitarPkr.MinDate = Today.Date.AddDays(-31D)
            CreditarDebitarPkr.MaxDate = Today.Date

            'GOTFOCUS E SELEÇÃO
            FTxtGotFocus(PrefixoConveniadaTxt, "prefixo/conveniada,I,0,999999")
            FTxtGotFocus(DepositoTxt)
            FTxtReadOnly(DtDepositoTxt)
            FTxtGotFocus(QtBoletosInfTxt, "qt.boletos,I,0,9999")
            FTxtGotFocus(VrBoletosInfTxt, "vr.boletos,N,6,2,,TRUE")
            FTxtGotFocus(QtWappaInfTxt, "qt.Wappa,I,0,9999")
            FTxtGotFocus(VrWappaInfTxt, "vr.Wappa,N,6,2,,TRUE")
            FTxtGotFocus(AlterarCcTxt, "Centro de custo,T,0,25")
            FTxtGotFocus(CrfQruTxt)
            FTxtReadOnly(CrfTipoQruTxt, True, False, True, False, True)
            FTxtGotFocus(CrfBoletoTxt)
            FTxtGotFocus(CrfContratoTxt)
            FTxtGotFocus(CrfVrCorridaTxt, "Valor,N,5,2")
            FTxtGotFocus(CrfPrefixoTxt, "Prefixo,N,4,0")
            FTxtGotFocus(CrfVoucherTxt)
            FTxtGotFocus(CrfDataTxt, "Data,D,O")
            FTxtGotFocus(CrfInicioTxt, "Início,HM")
            FTxtGotFocus(CrfTerminoTxt, "Término,HM")
            FTxtGotFocus(CrfKmTotalTxt, "Km,I,0,99999")
            FTxtGotFocus(CrfMatriculaTxt, "Matrícula,T,0,25")
            FTxtGotFocus(CrfCcTxt, "CC,T,0,25")
            FTxtGotFocus(CrfUsuarioTxt, "Usuário,TA,0,60")
            FTxtGotFocus(CrfOrigemTxt, "Origem,TE,0,80")
            FTxtGotFocus(CrfDestinoTxt, "Destino,TE,0,80")
            FTxtGotFocus(CrfExtra1Txt, "Extra 1,T,0,100")
            FTxtGotFocus(CrfExtra2Txt, "Extra 2,T,0,100")
            ' Only the origin and destination boxes get the extra KeyPress handler
            ' FRetirarInicioFim.
            AddHandler CrfOrigemTxt.KeyPress, AddressOf FRetirarInicioFim : AddHandler CrfDestinoTxt.KeyPress, AddressOf FRetirarInicioFim

            'NÃO PERMITE REDIMENSIONAR DATA GRID VIEW
            FDvwBotaoDireitoMouse(DvwDepositos)
            FDvwBotaoDireitoMouse(DvwDepositantes)
            FDvwBotaoDireitoMouse(DvwBoletos)
            FDvwBotaoDireitoMouse(DvwImagens)
            FDvwBotaoDireitoMouse(DvwLancamentos)
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwResumoCc)
            FDvwBotaoDireitoMouse(DvwResumoBoletos)
            FDvwBotaoDireitoMouse(DvwEletronicoResumo)
            FDvwBotaoDireitoMouse(DvwEletronicoCorridas)

            TpDepositanteCbx.DataSource = {"Selecione", "1-Unidade", "2-Conveniada"}

            ' Without a Wappa ID, items 3 and 4 become "Não disponível" placeholders. This keeps
            ' six entries, so each index means the same slot in both lists.
            If WappaID = 0 Then
                EmitenteCbx.DataSource = {"Selecione", aEmpresa(1), "2-Conveniada", "3-Não disponível", "4-Não disponível", "5-Eletrônico"}
            Else
                EmitenteCbx.DataSource = {"Selecione", aEmpresa(1), "2-Conveniada", "3-Wappa pend", "4-Wappa paga", "5-Eletrônico"}
            End If
            ' The handler is attached after the DataSource assignment, so selection changes raised
            ' by that binding do not reach it here.
            AddHandler EmitenteCbx.SelectedIndexChanged, AddressOf EmitenteCbx_SelectedIndexChanged

            aDiaDeCorte = wDiaDeCorte.Split(",")
            ' Index 0 is the blank item produced by the leading comma.
            DiaDeCorteCbx.DataSource = aDiaDeCorte : DiaDeCorteCbx.SelectedIndex = 0

            FechamentoCbx.DataSource = aCldFechamento : FechamentoCbx.SelectedIndex = 0
            EmpresaFtrCbx.DataSource = aEmpresa

            EletronicoIndicarEmpresaPagadora = FBoolean(FOcrSelect("FRMDPTI1-Eletrônico indicar empresa pagadora"))
            EletronicoEmpresaCbx.DataSource = aEmpresa
            ' The paying-company combo gets the company list but is editable only when the setting
            ' is on.
            EletronicoEmpresaCbx.Enabled = EletronicoIndicarEmpresaPagadora

            ' When the setting is blank, billing uses the deposit date.
            FaturarPorQualPeriodo = FStringDefault(FTexto(FOcrSelect("Faturar por qual período?"), 0), cDataDeposito)
            FTxtReadOnly({CldTributosTxt, CldObsVencimentoTxt, CldDiaDeCorteTxt, CldDiasDePrazoTxt, CldObsTxt, DmcTxCorridaCliTxt})
            If FaturarPorQualPeriodo = cDataCorrida Then
                TotalizarPorLbl.Text = "Realizadas no período de:"
                ' Ate goes back by today's day number to the last day of the previous month, and
                ' De then goes back to the 1st of that month. Example: on the 15th, the range
                ' covers all of last month.
                FaturarAtePkr.Value = Now.Date.AddDays(0 - Now.Date.Day)
                FaturarDePkr.Value = FaturarAtePkr.Value.Date.AddDays(0 - FaturarAtePkr.Value.Date.Day + 1)
            ElseIf FaturarPorQualPeriodo = cMisto Then
                TotalizarPorLbl.Text = "Eletrônicos do período de:"
                FaturarAtePkr.Value = Now.Date.AddDays(0 - Now.Date.Day)
                FaturarDePkr.Value = FaturarAtePkr.Value.Date.AddDays(0 - FaturarAtePkr.Value.Date.Day + 1)
            ElseIf FaturarPorQualPeriodo = cDataDeposito Then
                TotalizarPorLbl.Text = "Depositadas no período de:"
                ' Deposit-date billing searches from 1 January three years back.
                FaturarDePkr.Value = FData("01/01/" & CStr(Today.Year - 3))
            Else
                FMsg("Falta configurar qual período deve ser considerado para geração das faturas", MessageBoxIcon.Exclamation)
                ' Any other setting value stops setup here, so nothing below runs.
                Me.Close() : Exit Sub
            End If

            ' Appending "║" before the split guarantees at least two items, even when FFrmLoadWLS
            ' returns no separator. Item 0 is the source folder and item 1 the destination shown
            ' in PastaDestinoTxt.
            CancelButton = SairBtn : aPastas = (FFrmLoadWLS(Me, True, True) & "║").Split("║") : wPastaOrigem = aPastas(0) : PastaDestinoTxt.Text = aPastas(1)

            ' The numbered rights are kept in fields for later checks, while NaoFaturarBoletoBtn
            ' is enabled directly from its right.
            GestorMaster = FPermitido(3) : Gestor = FPermitido(4) : PodeLancarBoletos = FPermitido(16) : PodeRetirarBoletoDeRd = FPermitido(23)
            PodeLiberarPagamentoRd = FPermitido(5) : PodeAlterarNumeroDeBoleto = FPermitido(2) : PodePagarReceberMotoristas = FPermitido(1)
            NaoFaturarBoletoBtn.Enabled = FPermitido(31) : PodeExcluirImagensDeVouchers = FPermitido(32) : PodeDepositarCorridasAposPrazo = FPermitido(44)
            PodeIndicarVencimentoDosRDs = FPermitido(45) : PodeCreditarDebitarNoDeposito = FPermitido(46)
            PodeLiberarRdComRappiWappa = FPermissaoPara("FRMDPTI1-Liberar RD com Rappi/Wapa")
            PodeLancarBoletosMesmoComSaldoNoRd = FPermissaoPara("FRMDPTI1-lançar boletos mesmo com saldo no RD")

            PodeBloquearEletronicos = FPermissaoPara("FRMDPTI1-Bloquear eletrônicos")
            PodeDesbloquearEletronicos = FPermissaoPara("FRMDPTI1-Desbloquear eletrônicos")
            PodeFazerDepositoEletronicoDeMotoristas = FPermissaoPara("FRMDPTI1-Fazer depósito eletrônico de motoristas")

            PodePagarBoletos = FPermissaoPara("FRMDPTI1-pagar boletos")
            PodePagarAvulsos = FPermissaoPara("FRMDPTI1-pagar avulsos")
            PodePagarEletronicos = FPermissaoPara("FRMDPTI1-pagar eletrônicos")

            ' Each payment-type check box is visible and pre-checked only with its right, and the
            ' tab shows when at least one of the three is granted.
            EletronicoBoletoChk.Visible = PodePagarBoletos : EletronicoBoletoChk.Checked = PodePagarBoletos
            EletronicoBoletoAvulsoChk.Visible = PodePagarAvulsos : EletronicoBoletoAvulsoChk.Checked = PodePagarAvulsos
            EletronicoBoletoEletronicoChk.Visible = PodePagarEletronicos : EletronicoBoletoEletronicoChk.Checked = PodePagarEletronicos
            EletronicoTpg.Visible = PodePagarBoletos Or PodePagarAvulsos Or PodePagarEletronicos

            PodeInformarContratoDiferenteDaQru = FBoolean(FOcrSelect("INFORMAR CONTRATO DIFERENTE DA QRU"))
            GerarCreditoEmContaSempre = FBoolean(FOcrSelect("RDs: gerar crédito em conta sempre"))
            SolicitarPlacaNoDeposito = FBoolean(FOcrSelect("Solicitar placa no depósito"))
            AvisarFaltaDeFotoNoDeposito = FBoolean(FOcrSelect("Avisar falta de foto no depósito"))
            RdComImagens = FBoolean(FOcrSelect("RD C/IMAGENS"))

            AlturaDaImagemDoVoucherNoRd = FInteiro(FOcrSelect("Altura da imagem do voucher no RD"))

            PodeDepositarQruDeTerceiros = FBoolean(FOcrSelect("DEPOSITAR QRUS DE TERCEIROS"))
            PodeDepositarValorDivergente = FBoolean(FOcrSelect("DEPOSITAR VALOR DIVERGENTE"))

            AceitarSolicitacaoWappaSemPagamento = FBoolean(FOcrSelect("Wappa-Aceitar solicitação sem pagamento"))
            QruDeTerceirosParaTodos = FBoolean(FOcrSelect("RD QRUs de terceiros para todos"))
            SoNumeroDeQruNoRd = FBoolean(FOcrSelect("SÓ NÚMERO DE QRU NO RD"))
            AssumirContratoDaQru = FBoolean(FOcrSelect("Assumir contrato da QRU"))
            NoDepositoSoAceitarOutrosContratosDoMesmoGrupo = FBoolean(FOcrSelect("FRMDPTI1-No depósito só aceitar outros contratos do mesmo grupo"))
            ' The same-group rule overrides the QRU-contract setting, so both can never be on
            ' together.
            If NoDepositoSoAceitarOutrosContratosDoMesmoGrupo Then AssumirContratoDaQru = False

            aIdTransbordoDesconsiderar = FTexto(FOcrSelect("ID Transbordo a desconsiderar"), 0).Split(",")

            ' The manager deadline defaults to 730 days. Managers use it for units and
            ' conveniadas, while other users read two separate settings that have no default.
            wPrazoGestor = FInteiroDefault(FInteiro(FOcrSelect("PRAZO DEPÓSITO GESTOR")), 730)
            wPrazoUnidades = If(GestorMaster Or Gestor, wPrazoGestor, FInteiro(FOcrSelect("Prazo para depósito de corridas por unidades")))
            wPrazoConveniadas = If(GestorMaster Or Gestor, wPrazoGestor, FInteiro(FOcrSelect("PRAZO DEPÓSITO CONVENIADAS")))

            NaoAceitarNovosRds = FBoolean(FOcrSelect("NÃO ACEITAR NOVOS RDs"))

            MotoristasDeTerceiros = FBoolean(FOcrSelect("FRMDPTI1 - Motoristas de terceiros?"))
            EmailComHorarioNasCorridas = FBoolean(FOcrSelect("FRMDPTI1 - E-mail com horário nas corridas?"))
            OmitirNumeroDeContrato = FBoolean(FOcrSelect("FRMDPTI1 - OMITIR número de contrato no e-mail?"))

            ' The seven extra commas make the split return at least eight items, so fixed indexes
            ' stay in range. Example: "A,B" becomes "A,B,,,,,,,", which splits into nine items.
            aEletronicoPagar = (FTexto(FOcrSelect("FRMDPTI1 - Pagamento eletrônico"), 0) & ",,,,,,,").Split(",")

            wEletronicoPrazoMaximoParaPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMDPTI1-Eletrônico: prazo máximo para pagamento")), 7)
            wEletronicoDesconsiderarTransbordoParaTerceiros = FTexto(FOcrSelect("FRMDPTI1-Eletrônico: desconsiderar transbordo para terceiros"), 0)
            Conveniadas1DepositoPorContrato = FBoolean(FOcrSelect("FRMDPTI1-Conveniadas: 1 depósito por contrato"))
            AplicarDescCliDescCoop = FBoolean(FOcrSelect("FRMDPTI1-Aplicar DESC.CLI + DESC.COOP"))
            BloquearGeracaoDeFaturasParaContratosSemPrestador = FBoolean(FOcrSelect("FRMDPTI1 - Bloquear geração de faturas para contratos com DmcPrestador=0"))
            PodeEnviarMultiplosRecibosPorEmail = FBoolean(FOcrSelect("FRMDPTI1-múltiplos recibos por e-mail"))
            EnviarEmailAoClicarChk.Visible = PodeEnviarMultiplosRecibosPorEmail

            ' The appended comma guarantees index 1 exists for the deadline, even when the setting
            ' holds only the flag or is blank.
            aInformarVencimentoRdPrazo = (FTexto(FOcrSelect("FRMDPTI1-informar vencimento RD/prazo máximo") & ",", 0)).Split(",")
            PodeInformarVencimentoRd = FBoolean(aInformarVencimentoRdPrazo(0))
            PrazoVencimentoRd = FInteiro(aInformarVencimentoRdPrazo(1))

            ValorBrutoNoRecibo = FBoolean(FOcrSelect("FRMDPTI1-apresentar valor bruto no recibo"))
            OcultarTaxa = FBoolean(FOcrSelect("FRMDPTI1-ocultar taxa"))
            ' This runs after OcultarTaxa is read, because it depends on that value.
            FExibirOuOcultarTaxa()
            AssumirAcumuladoAoLiberarRd = FBoolean(FOcrSelect("FRMDPTI1-assumir acumulado ao liberar RD"))

            ' Master skips the per-login permission lookup.
            PodeIndicarNumeroDaFaturaASerGerada = Master Or FPmsSelect(wpLogin, "FRMDPTI1-indicar número da fatura a ser gerada")
            BloquearDepositos = FBoolean(FOcrSelect("FRMDPTI1-bloquear depósitos"))
            IndicarNumeroDaFaturaASerGeradaChk.Visible = PodeIndicarNumeroDaFaturaASerGerada

            PodeAlterarVencimentoDeDepositos = FPermissaoPara("FRMDPTI1-alterar vencimento de depósitos")

            aEletronicoNaoVerificarDebitosTipoUnidade = FTexto(FOcrSelect("FRMDPTI1-Eletrônico: não verificar débitos destes tipos de unidade"), 0).Split(",")
            wPermitirAlterarRdSeSelectRetornarTrue = FTexto(FOcrSelect("FRMDPTI1-permitir alterar RD se SELECT retornar TRUE"), 0)
            EletronicoNaoPagarSeHouverDebito = FBoolean(FOcrSelect("FRMDPTI1-Eletrônico: não pagar se houver débitos"))
            AtualizarDescCliDescMotParaFaturar = FBoolean(FOcrSelect("FRMDPTI1-Atualizar DESC CLI e DESC MOT ao pesquisar para faturar"))

            wNaoAlterarPerfilContratos = FTexto(FOcrSelect("FRMDPTI1-NÃO ALTERAR PERFIL DESTES CONTRATOS"), 0)

            'INTERFACE PARA PAGAMENTOS ELETRÔNICOS PARA MOTORISTAS
            If PodeFazerDepositoEletronicoDeMotoristas Then

                EletronicoPesquisarBtn.Enabled = True
                EletronicoPagarEmLbl.BackColor = Color.Yellow
                EletronicoPagarEmPkr.Enabled = False
                ' The pay-date picker can go at most the configured number of days ahead,
                ' defaulting to 7. It is read-only and the deposit button is disabled at this
                ' point.
                EletronicoPagarEmPkr.MaxDate = Now.Date.AddDays(wEletronicoPrazoMaximoParaPagamento)
                EletronicoDepositarBtn.Enabled = False
                FTxtReadOnly({EletronicoResumoTxt, EletronicoCorridasTxt})

            Else  'OCULTA INTERFACE DE DEPÓSITOS ELETRÔNICOS PARA MOTORISTAS

                ' Without the driver-payment right, every electronic-deposit control is hidden
                ' rather than disabled.
                DvwEletronicoResumo.Visible = False : DvwEletronicoCorridas.Visible = False
                EletronicoContratosLbl.Visible = False : EletronicoContratosTxt.Visible = False
                EletronicoPrefixosLbl.Visible = False : EletronicoPrefixosTxt.Visible = False
                EletronicoResumoTxt.Visible = False : EletronicoCorridasTxt.Visible = False
                EletronicoDeLbl.Visible = False : EletronicoDePkr.Visible = False
                EletronicoAteLbl.Visible = False : EletronicoAtePkr.Visible = False
                EletronicoPesquisarBtn.Visible = False
                EletronicoPagarEmLbl.Visible = False : EletronicoPagarEmPkr.Visible = False
                EletronicoDepositarBtn.Visible = False

            End If

            ' The labels and positions form parallel arrays indexed by depositor type. The longer
            ' "Prefixo/placa:" label moves left from X 38 to X 7 so that it stays aligned.
            aTpDepositante = {"Depositante:", If(SolicitarPlacaNoDeposito, "Prefixo/placa:", "Prefixo:"), "Contrato/Cnpj:"}
            aTpDepositanteLocation = {New Drawing.Point(13, 62), New Drawing.Point(If(SolicitarPlacaNoDeposito, 7, 38), 62), New Drawing.Point(4, 62)}

            SemFotoTexto = If(AvisarFaltaDeFotoNoDeposito, " (SEM FOTO)", "")
            ' When the warning is off, no suffix is added and the color is light green.
            SemFotoCor = If(AvisarFaltaDeFotoNoDeposito, Color.Black, Color.LightGreen)

            ' Index 1 preselects "Prefixo:".
            PrefixoConveniadaDataCbx.DataSource = {"Todos", "Prefixo:", "Conveniada:", "Data:"} : PrefixoConveniadaDataCbx.SelectedIndex = 1

            AlterarCcLbl.Visible = False : AlterarCcTxt.Visible = False

            ' GestorMaster gets 365.25 × 20 = 7305 days. Other users read the setting keyed by
            ' "Gestor" or "Usuario".
            wPrazoConsultaRd = If(GestorMaster, 365.25 * 20, FInteiro(FOcrSelect((If(Gestor, "Gestor", "Usuario")) & "|" & "Prazo consulta RD")))
            ' A per-login setting can only widen the range. Example: a role value of 30 with a
            ' login value of 90 gives 90, while a login value of 0 keeps 30.
            wPrazoConsultaRd = Math.Max(wPrazoConsultaRd, FInteiro(FOcrSelect(wpLogin & "|" & "Prazo consulta RD")))
            PesquisarDesdePkr.MinDate = Now.Date.AddDays(0 - wPrazoConsultaRd)
            PesquisarDesdePkr.MaxDate = Now.Date

            EletronicoDePkr.Value = Now.Date.AddDays(-1) : EletronicoAtePkr.Value = Now.Date.AddDays(-1) : EletronicoPagarEmPkr.Value = Now.Date
            ' Both range dates start at yesterday, and only De walks back until FDiaUtil accepts
            ' it against aFeriadosFixos. Example: when yesterday is not a business day, De moves
            ' to the last business day before it and Ate stays at yesterday.
            Do While Not FDiaUtil(EletronicoDePkr.Value.Date, aFeriadosFixos) : EletronicoDePkr.Value = EletronicoDePkr.Value.AddDays(-1) : Loop

            ' With deposits blocked, the entry controls are hidden and the form opens on tab 1
            ' with the focus on TotalizarPorBtn. Otherwise it opens on tab 0 with the focus on
            ' DepositoTxt.
            If BloquearDepositos Then
                DepositoLbl.Visible = False
                DepositoTxt.Visible = False
                PastaDestinoLbl.Visible = False
                PastaDestinoTxt.Visible = False
                PrefixoConveniadaDataCbx.Visible = False
                PrefixoConveniadaTxt.Visible = False
                DepositoPesquisarBtn.Visible = False
                PesquisarDesdePkr.Visible = False
                GravarBtn.Visible = False
                NovoBoletoBtn.Visible = False
                PagarReceberBtn.Visible = False
                ReciboBtn.Visible = False
                ImpressaoTpg.Visible = False
                DepositoTbc.SelectedIndex = 1 : TotalizarPorBtn.Focus()
            Else
                DepositoTbc.SelectedIndex = 0 : DepositoTxt.Focus()
            End If

        Catch ex As Exception : FErro(ex, Me)
        End Try

    End Sub

End Class
