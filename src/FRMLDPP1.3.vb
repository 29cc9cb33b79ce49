' The form lists payment entries and pays them or generates a payment file for them. Its load
' handler finds the previous business day, reads many settings through FOcrSelect, fills the
' company, situation and account combos, and checks for rejected and unreleased payments. The
' lists lCtaConta, lCtaBcoCodigo and lCtaNome stay parallel, with a placeholder at index 0, so
' ContaCbx's selected index reads all three. EletronicoIndicarEmpresaPagadora decides whether
' accounts load once at load time or again on each company change. The SituacaoCbx index decides
' which filters and options are shown, and searches go through Pesquisar.
Partial Public Class FRMLDPP1
    Inherits System.Windows.Forms.Form

    Private Sub FRMLDPP1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Starts from yesterday and steps back one day at a time until FDiaUtil accepts the
            ' date against aFeriadosFixos. For example, if yesterday and the day before are
            ' rejected, the result is three days before today.
            wDiaUtilAnterior = Today.Date.AddDays(-1)
            Do Until FDiaUtil(wDiaUtilAnterior, aFeriadosFixos)
                wDiaUtilAnterior = wDiaUtilAnterior.AddDays(-1) 'dia útil anterior
            Loop
            ' Index 0 is the "Empresa" placeholder. The loop starts at 1, so it adds aEmpresa(1)
            ' through aEmpresa(lEmpresaDados.Count - 1).
            lEmpresa.Add("Empresa")
            For i = 1 To lEmpresaDados.Count - 1
                lEmpresa.Add(aEmpresa(i))
            Next
            ' 15 and 5 are the fallback day counts passed to FInteiroDefault. Both values are
            ' embedded in the PagamentoTxt focus spec below.
            wPrazoParaInformarPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMLDPP1 - Prazo para informar pagamento (dias)")), 15)
            wPrazoParaPagamento = FInteiroDefault(FInteiro(FOcrSelect("FRMLDPP1 - Prazo para pagamento (dias)")), 5)
            EnvioDeEmail = FBoolean(FOcrSelect("FRMLDPP1-envio de e-mail"))
            ' The default search start is 31 days before today.
            DePkr.Value = Today.Date.AddDays(-31)
            Dim aDvw() As DataGridView = {DvwRemessa, DvwResumo, DvwFinanceiro, DvwPagamentos, DvwResumoBoletos}
            FDvwBotaoDireitoMouse(aDvw)
            'Máscaras + Imprimir/Exportar para Excel
            Dim aTxt() As TextBox = {NomeTxt, CpfCnpjTxt, BancoTxt, TipoContaTxt, AgenciaEdvTxt, ContaEdvTxt, NomeTitularTxt, CpfCnpjTitularTxt, ContaPgtTxt, DtPagamentoTxt, VrPagoTxt, LdpPrefixoTxt, TotalTxt, CtaNomeTxt, StatusTxt}
            FTxtReadOnly(aTxt, True, False, True, True, True)
            FTxtGotFocus(PagamentoTxt, $"pago em,D,O,{wPrazoParaInformarPagamento},{wPrazoParaPagamento}")
            EmpresaCbx.DataSource = lEmpresa
            SituacaoCbx.DataSource = LDP.taLdpSituacao
            FTxtGotFocus(PrefixoTxt, "Prefixo,I,0,9999")
            ' RemessaTxt is placed exactly over DvwPagamentos, with the same location and size,
            ' and hidden, so the two can be swapped in the same area.
            RemessaTxt.Location = DvwPagamentos.Location
            RemessaTxt.Size = DvwPagamentos.Size
            RemessaTxt.Visible = False
            Text = $"{Name} - Pagar/gerar REMESSA"
            MdiParent = MDIPrincipal
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            ' The designed size becomes the floor, so the layout cannot be shrunk below it.
            MinimumSize = Size
            Show()
            ' Records DvwFinanceiro's geometry and anchor after Show() into form-level fields.
            wDvwFinanceiroLocation = DvwFinanceiro.Location
            wDvwFinanceiroSize = DvwFinanceiro.Size
            wDvwFinanceiroAnchor = DvwFinanceiro.Anchor
            PastaRemessas = FFrmLoadWLS(Me, True, True)
            PodeCreditarEmConta = FPermitido(6)
            PodeLiberarIndicacaoDePagamentoMotorista = FPermitido(26)
            PodeDebitarSaldoDevedor = FPermissaoPara("FRMLDPP1-pode debitar saldo devedor")
            DebitarCreditarBtn.Enabled = PodeDebitarSaldoDevedor
            'FRMDPTI1 -> Pagamento eletrônico
            aEletronicoPagar = (FTexto(FOcrSelect("FRMDPTI1 - Pagamento eletrônico"), 0) & ",,,,,,,").Split(",")
            wCampoQru = aEletronicoPagar(4)
            MotoristasDeTerceiros = FBoolean(FOcrSelect("FRMDPTI1 - Motoristas de terceiros?"))
            EmailComHorarioNasCorridas = FBoolean(FOcrSelect("FRMDPTI1 - E-mail com horário nas corridas?"))
            OmitirNumeroDeContrato = FBoolean(FOcrSelect("FRMDPTI1 - OMITIR número de contrato no e-mail?"))
            wQtPagamentosConsulta = FInteiroDefault(FOcrSelect("FRMLDPP1-QtPagamentosConsulta"), 100)
            ConfirmacaoParaPagamentoIndividualDeBoleteiro = FBoolean(FOcrSelect("FRMLDPP1-Confirmação para pagamento individual de boleteiro"))
            UtilizarOcorrenciasPadronizadas = FBoolean(FOcrSelect("FRMLDPP2-utilizar ocorrências em JalviRen.dbo.TB_OCR"))
            aBancosComPIx = FOcrSelect("DIVERSOS", "Bancos habilitados para pagamentos via PIX", "JalviRen").Split(",")
            ' The three account lists are parallel. The placeholder "Conta" gets an empty bank
            ' code and name, so ContaCbx index N maps to element N of each list.
            lCtaConta.Clear() : lCtaBcoCodigo.Clear() : lCtaNome.Clear()
            lCtaConta.Add("Conta") : lCtaBcoCodigo.Add("") : lCtaNome.Add("")
            ' The DataSource is cleared first because WinForms does not allow Items to be changed
            ' while the combo is bound.
            ContaCbx.DataSource = Nothing : ContaCbx.Items.Clear()
            EletronicoIndicarEmpresaPagadora = FBoolean(FOcrSelect("FRMDPTI1-Eletrônico indicar empresa pagadora"))
            ' When the option is off, every account with CtaRepasses=1 is loaded once, whatever
            ' the company. When it is on, EmpresaCbx_SelectedIndexChanged loads the accounts per
            ' company instead.
            If EletronicoIndicarEmpresaPagadora = False Then
                lCTA = CTA.LCtaLoad("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaRepasses=1 order by CtaConta")
                For Each oCta In lCTA
                    lCtaConta.Add(oCta.Conta)
                    lCtaBcoCodigo.Add(oCta.BcoCodigo)
                    lCtaNome.Add(oCta.Nome)
                Next
            End If
            ContaCbx.DataSource = lCtaConta
            ' With exactly one real account (two items including the placeholder), that account is
            ' preselected. Otherwise the placeholder stays selected.
            ContaCbx.SelectedIndex = If(ContaCbx.Items.Count = 2, 1, 0)
            Inicializar()
            ' Setting index 2 fires SituacaoCbx_SelectedIndexChanged, which checks ExibirTodosChk
            ' and hides both date pickers.
            SituacaoCbx.SelectedIndex = 2
            FTxtFocus(PrefixoTxt)
            ' Focus is moved to PrefixoTxt before the box is disabled.
            PrefixoTxt.Enabled = False
            wTituloReciboEmail = FTexto(FOcrSelect("FRMDPTI1 título do recibo enviado por e-mail"), 0)
            wValorMinimoTed = Fdecimal(FOcrSelect("VR.MÍNIMO TED"))
            wValorMaximoDoc = Fdecimal(FOcrSelect("VR.MÁXIMO DOC"))
            wOcorrencias = FTexto(FOcrSelect("Itaú Sispag Ocorrências"), 0)
            BradescoObrigarDvAgencia = FBoolean(FOcrSelect("Bradesco: obrigar DV agência"))
            ' There are two ways to decide which rejections are expected. In the first, a matching
            ' TB_OCR row must exist through the left join. In the second, the rejection code must
            ' appear in the comma list wOcorrencias. For example, "AB,CD" becomes 'AB,CD,', which
            ' matches the pattern '%,CD,%' for code CD.
            If UtilizarOcorrenciasPadronizadas = True Then
                wWhereRejeicoes = "LdpHistorico=201 and LdpSituacao=5 and OcrOcorrencia is not null"
            Else
                wWhereRejeicoes = $"LdpHistorico=201 and LdpSituacao=5 and '{wOcorrencias},' like '%,'+LdpMotivoRejeicao+',%'"
            End If
            ' The count uses the same join and WHERE clause as the update below, so the number
            ' shown matches the rows that would be reset.
            wSelect = $"select count(1)[rejeitados] from TB_LDP{vbCrLf}" &
                      $"       left join JalviRen.dbo.TB_OCR on OcrTabela='DIVERSOS' and OcrChave='Pagamentos/Retorno/Ocorrências/Rejeições previstas '+LdpMotivoRejeicao{vbCrLf}" &
                      $"       where {wWhereRejeicoes}"
            wQtRejeitados = FSqlExecuteScalar(wSelect, JalviRenSql.Connection)
            ' Switches to situation 5 and searches with an empty message, so the rejected rows are
            ' on screen before the question is asked.
            If wQtRejeitados > 0 Then
                SituacaoCbx.SelectedIndex = 5
                Pesquisar("")
                If FYesNo($"Há {wQtRejeitados} pagamento(s) rejeitado(s){vbCrLf}{vbCrLf}Quer liberar para pagamento?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    ' Resets the rejected rows to situation 2 and clears PIX, rejection, payment,
                    ' remittance and bank fields. The join is repeated because the WHERE clause
                    ' may reference OcrOcorrencia. Button2 makes "No" the default answer.
                    wUpdate = $"update TB_LDP set LdpSituacao=2, LdpTipoPix=null, LdpChavePix=null, LdpMotivoRejeicao=null, LdpPagoPor=null, LdpPagoEm=null, LdpPagamento=null,{vbCrLf}" &
                               $"       LdpCtaConta=null, LdpRemessa=null, LdpBanco=null, LdpAgencia=null, LdpAgenciaDv=null, LdpConta=null, LdpContaDv=null from TB_LDP{vbCrLf}" &
                               $"       left join JalviRen.dbo.TB_OCR on OcrTabela='DIVERSOS' and OcrChave='Pagamentos/Retorno/Ocorrências/Rejeições previstas '+LdpMotivoRejeicao{vbCrLf}" &
                               $"       where {wWhereRejeicoes}"
                    FSqlExecuteScalar(wUpdate)
                    FMsg($"Rejeições estornadas com sucesso", MessageBoxIcon.Exclamation)
                    ' The grids still show the rows that were just changed, so they are hidden.
                    DvwResumo.Visible = False : DvwFinanceiro.Visible = False : DvwPagamentos.Visible = False
                End If
            End If
            'Teste de liberação pendente das notas a pagar
            wSelect = $"declare @Quant int=0,{vbCrLf}" &
                      $"        @Valor numeric(12,2)=0.00{vbCrLf}" &
                      $"{vbCrLf}" &
                      $"select @Quant=count(1), @Valor=sum(LdpValor) from TB_LDP where LdpHistorico=201 and LdpSituacao=1 and LdpData<convert(date,sysdatetime()){vbCrLf}" &
                      $"select convert(varchar(9), isnull(@Quant,0))+'|'+convert(varchar(15), isnull(@Valor,0.00)){vbCrLf}"
            ' Splits on "|" and applies Val to each part. For example, "3|150.00" gives a count of
            ' 3 and a value of 150.
            aQuantValor = FTexto(FSqlExecuteScalar(wSelect), 0).Split("|")
            wQuantNaoLiberada = Val(aQuantValor(0)) : wValorNaoLiberado = Val(aQuantValor(1))
            If wQuantNaoLiberada > 0 Or wValorNaoLiberado > 0 Then
                FMsg($"ATENÇÃO: {wQuantNaoLiberada} crédito(s) / {FdecimalMask(wValorNaoLiberado, True, False, 0)} de dias anteriores não liberado(s)", MessageBoxIcon.Exclamation)
            End If
        Catch vEX As Exception
            FErro(vEX, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the result grids, panels and status buttons, restores the "Pagar" caption, and
    ''' disables paying and releasing.
    ''' </summary>
    Private Sub Inicializar()
        Try
            DvwResumo.Visible = False : DvwFinanceiro.Visible = False : DvwPagamentos.Visible = False : FavorecidoGbx.Visible = False : RemessaTxt.Visible = False : TotalTxt.Visible = False
            RejeitadoBtn.Visible = False : ConfirmadoBtn.Visible = False
            PagarGerarRemessaBtn.Text = "&2-Pagar" : PagarGerarRemessaBtn.Enabled = False : LiberarBtn.Enabled = False
            FTxtReadOnly(StatusTxt, True, True, True, True, True)
        Catch vEX As Exception
            FErro(vEX, Me, "")
        End Try
    End Sub

    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Try
            ' Runs only in per-company mode. Otherwise the account list built at load time is left
            ' as it is.
            If EletronicoIndicarEmpresaPagadora = True Then
                lCtaConta.Clear() : lCtaBcoCodigo.Clear() : lCtaNome.Clear()
                lCtaConta.Add("Conta") : lCtaBcoCodigo.Add("") : lCtaNome.Add("")
                ContaCbx.DataSource = Nothing
                ContaCbx.Items.Clear()
                ' Val reads the leading number of the selected company text. The query runs only
                ' for index > 0, never for the "Empresa" placeholder.
                Dim wSelect As String = $"select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaEmpresa={Val(EmpresaCbx.SelectedItem)} and CtaRepasses=1 order by CtaConta"
                If EmpresaCbx.SelectedIndex > 0 Then
                    lCTA = CTA.LCtaLoad(wSelect)
                    For Each oCTA In lCTA
                        lCtaConta.Add(oCTA.Conta)
                        lCtaBcoCodigo.Add(oCTA.BcoCodigo)
                        lCtaNome.Add(oCTA.Nome)
                    Next
                End If
                ContaCbx.DataSource = lCtaConta
                ContaCbx.SelectedIndex = If(ContaCbx.Items.Count = 2, 1, 0)
            End If
        Catch vEX As Exception
            FErro(vEX, Me, "")
        End Try
    End Sub

    Private Sub EnviarTedComoDocChk_CheckedChanged(sender As Object, e As EventArgs) Handles EnviarTedComoDocChk.CheckedChanged
        EnviarTedComoDocChk.BackColor = If(EnviarTedComoDocChk.Checked, Color.Yellow, SystemColors.Control)
    End Sub

    Private Sub SomentePixChk_CheckedChanged(sender As Object, e As EventArgs) Handles SomentePixChk.CheckedChanged
        SomentePixChk.BackColor = If(SomentePixChk.Checked, Color.Yellow, SystemColors.Control)
        ' Any change to the PIX option unchecks and hides the TED-as-DOC option.
        EnviarTedComoDocChk.Checked = False
        EnviarTedComoDocChk.Visible = False
    End Sub

    Private Sub ContaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContaCbx.SelectedIndexChanged
        Dim wBco As String
        ' Both restriction checkboxes are reset before the new account is evaluated, so a previous
        ' account's choice does not carry over.
        SomenteBancoChk.Visible = False : SomenteBancoChk.Checked = False : SomentePixChk.Visible = False : SomentePixChk.Checked = False
        If ContaCbx.SelectedIndex >= 0 Then 'não é o último pois fiz como datasource, e, no datasource, se dá uma mudança, o evento é disparado duas vezes
            CtaNomeTxt.Text = lCtaNome(ContaCbx.SelectedIndex)
            ' The bank code is left-padded to three digits, for example "1" becomes "001". The
            ' placeholder at index 0 gets no caption.
            SomenteBancoChk.Text = If(ContaCbx.SelectedIndex = 0, "", $"Somente banco {lCtaBcoCodigo(ContaCbx.SelectedIndex).PadLeft(3, "0")}")
            If ContaCbx.SelectedIndex > 0 Then 'Só faz sentido ser visível para não-boleteiros
                wBco = lCtaBcoCodigo(ContaCbx.SelectedIndex).ToString.PadLeft(3, "0")
                ' Contains compares whole elements exactly, so the list entries must match the
                ' padded three-digit code.
                SomentePixChk.Visible = aBancosComPIx.Contains(wBco)
            End If
            SomenteBancoChk.Visible = If(ContaCbx.SelectedIndex > 0, True, False)
        End If
    End Sub

    Private Sub SituacaoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SituacaoCbx.SelectedIndexChanged
        ' Any situation change clears both grids and the total and disables the action buttons.
        FInicializarControle(DvwResumo) : FInicializarControle(DvwPagamentos) : PagarGerarRemessaBtn.Enabled = False : LiberarBtn.Enabled = False : FavorecidoGbx.Visible = False : FTxtMskChkClear(TotalTxt, False)
        ' Index 3 hides the date filter and fixes the options: the TED fee is charged and "without
        ' remittance" and "show all" are off. The button then generates the remittance instead of
        ' paying.
        If SituacaoCbx.SelectedIndex = 3 Then 'gerado
            DeLbl.Visible = False : DePkr.Visible = False : AteLbl.Visible = False : AtePkr.Visible = False : SomenteBancoChk.Checked = False : SomenteBancoChk.Enabled = True
            BaixarSemRemessaChk.Checked = False : BaixarSemRemessaChk.Enabled = False : CobrarTarifaTedChk.Checked = True : CobrarTarifaTedChk.Enabled = False : ExibirTodosChk.Checked = False : ExibirTodosChk.Enabled = False
            PagarGerarRemessaBtn.Text = "&2-Gerar remessa"
        Else
            DeLbl.Visible = True : DePkr.Visible = True : AteLbl.Visible = True : AtePkr.Visible = True : SomenteBancoChk.Enabled = True
            BaixarSemRemessaChk.Enabled = True : CobrarTarifaTedChk.Enabled = True : ExibirTodosChk.Enabled = True : ExibirTodosChk.Checked = False
            PagarGerarRemessaBtn.Text = "&2-Pagar"
        End If
        ' Indices 2 and 5 show all entries and hide only the pickers. The labels stay visible, so
        ' DeLbl and AteLbl can toggle the pickers back.
        If SituacaoCbx.SelectedIndex = 2 Then
            ExibirTodosChk.Checked = True
            DePkr.Visible = False : AtePkr.Visible = False
        End If
        If SituacaoCbx.SelectedIndex = 5 Then
            ExibirTodosChk.Checked = True
            DePkr.Visible = False : AtePkr.Visible = False
        End If
        ' E-mail can be chosen only for index 7 and is always unchecked on a change.
        EmailChk.Enabled = SituacaoCbx.SelectedIndex = 7
        EmailChk.Checked = False
    End Sub

    Private Sub DeLbl_Click(sender As Object, e As EventArgs) Handles DeLbl.Click
        DePkr.Visible = Not DePkr.Visible
    End Sub

    Private Sub AteLbl_Click(sender As Object, e As EventArgs) Handles AteLbl.Click
        AtePkr.Visible = Not AtePkr.Visible
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        ' Unlike the load-time call, which passes "", this call supplies the text to show when the
        ' search finds nothing.
        Pesquisar("Nenhum lançamento encontrado")
    End Sub
End Class
