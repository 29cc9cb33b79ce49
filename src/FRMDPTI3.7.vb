Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    ''' <summary>How HabilitarDesabilitarTxt leaves the ride fields.</summary>
    Enum EAcao
        Inicializar
        Habilitar
        SomenteLeitura
    End Enum
    ''' <summary>SalvarImagem: save as it is, or turn 90 degrees first.</summary>
    Enum EOperacao
        ApenasSalvar
        GirarSalvar
    End Enum
    ''' <summary>CldMatricula (3 hides the field, as in FRMDPTI1.FExibirOcultarOpcionais).</summary>
    Enum ECldCampos
        Selecione
        Obrigatório
        Opcional
        NaoExibir
    End Enum
    ''' <summary>CldVoucher (3 hides the field).</summary>
    Enum ECldVoucher
        Selecione
        Obrigatorio
        Opcional
        NaoExigir
    End Enum
    ''' <summary>CrfTpDepositante, the index of TpDepositanteCbx.</summary>
    Enum ECrfTpDepositante
        Selecione
        Unidade
        Conveniada
    End Enum
    ''' <summary>Index of PerfilCbx; aPerfil holds the profile of each entry.</summary>
    Enum EPerfil
        Selecione
        Antecipar
        Depositar
        Parceria
        Conveniada
    End Enum

    ''' <summary>The depositor that PagamentoBtn pays: type, matrícula or contract, profile and its fee.</summary>
    Private Class Depositante
        Public Property TpDepositante As Integer
        Public Property Cod As Integer
        Public Property Perfil As Integer
        Public Property Aliquota As Decimal
    End Class

    ''' <summary>The values of one payment, as CalcularVrLiquido leaves them.</summary>
    Private Class Pagamento
        Public Property VrBruto As Decimal
        Public Property VrTaxa As Decimal
        Public Property VrDesconto As Decimal
        Public Property VrAcrescimo As Decimal
        Public Property VrIrrf As Decimal
        Public Property VrLiquido As Decimal
        Public Property VrCreditoConta As Decimal
        Public Property VrDinheiro As Decimal
        Public Property VrCheque As Decimal
        Public Property VrMensalidade As Decimal
        Public Property VrBoleto As Decimal
    End Class

    ''' <summary>CrfSituacao texts, in the order of ECrfSituacao.</summary>
    Private aCrfSituacao() As String = {"0-Em aberto", "1-Cancelada", "2-Finalizada", "3-Depositada", "4-Não faturar", "5-Faturada"}

    ''' <summary>Clears the ride, its image and the lists, and waits for a new search.</summary>
    Private Sub Inicializar()
        HabilitarDesabilitarTxt(EAcao.Inicializar, True)
        QrusTxt.Text = ""
        BoletoPbx.Image = Nothing
        FDvwClear({DvwCorridas, DvwRecibos})
        GravarBtn.Enabled = False
        GerarCorridaConveniadaChk.Checked = False
        FTxtTextoCor(StatusTxt, "", SystemColors.Window)
        Me.AcceptButton = PesquisarBtn
    End Sub

    ''' <summary>
    ''' Inicializar clears the ride fields and makes them read-only, SomenteLeitura only makes them
    ''' read-only, Habilitar opens them for editing. CamposDaCorrida also opens (or clears) the
    ''' fields that identify the ride: prefix, date, times and km.
    ''' </summary>
    Private Sub HabilitarDesabilitarTxt(wAcao As EAcao, CamposDaCorrida As Boolean)
        Dim aTxtEditaveis() As TextBox = {CrfContratoTxt, CrfVoucherTxt, CrfVrCorridaTxt, CrfMatriculaTxt, CrfCcTxt, CrfUsuarioTxt, CrfOrigemTxt, CrfDestinoTxt, CrfExtra1Txt, CrfExtra2Txt}
        Dim aTxtCorrida() As TextBox = {CrfPrefixoTxt, CrfDataTxt, CrfInicioTxt, CrfTerminoTxt, CrfKmTotalTxt}
        FTxtReadOnly(aTxtEditaveis, wAcao <> EAcao.Habilitar, wAcao = EAcao.Inicializar)
        If CamposDaCorrida Then FTxtReadOnly(aTxtCorrida, wAcao <> EAcao.Habilitar, wAcao = EAcao.Inicializar)
        If wAcao = EAcao.Inicializar Then
            FTxtReadOnly({CrfPrestadorTxt, CrfTipoQruTxt, CrfQruTxt, CrfDepositoTxt, CrfFaturaTxt, CrfSituacaoTxt, CldNomeTxt}, True, True)
            CrfFormaPagtoCbx.SelectedIndex = If(CrfFormaPagtoCbx.Items.Count > 0, 0, -1)
        End If
        CrfFormaPagtoCbx.Enabled = wAcao = EAcao.Habilitar
    End Sub

    ''' <summary>
    ''' Reads the depositor typed in DepositanteTxt (prefix for 1-unidade, contract for
    ''' 2-conveniada) into cMtrDepositante or cCldDepositante, shows its name and fills D.
    ''' </summary>
    Private Function DepositanteValido() As Boolean
        Dim wOk As Boolean = False
        Try
            cMtrDepositante = New MTR : cCldDepositante = New CLD : D = Nothing
            If TpDepositanteCbx.SelectedIndex = ECrfTpDepositante.Unidade And DepositanteTxt.Text <> "" Then
                cMtrDepositante = New MTR(FSoAlgarismos(DepositanteTxt.Text))
                wOk = cMtrDepositante.StatusLeitura = EStatusLeitura.Lido
                If wOk Then D = New Depositante With {.TpDepositante = ECrfTpDepositante.Unidade, .Cod = cMtrDepositante.Matricula, .Perfil = cMtrDepositante.Perfil}
                NomeDepositanteTxt.Text = If(wOk, cMtrDepositante.Nome, "PREFIXO INEXISTENTE")
            ElseIf TpDepositanteCbx.SelectedIndex = ECrfTpDepositante.Conveniada And DepositanteTxt.Text <> "" Then
                cCldDepositante = New CLD(FInteiro(FSoAlgarismos(DepositanteTxt.Text)))
                wOk = cCldDepositante.StatusLeitura = EStatusLeitura.Lido
                If wOk Then D = New Depositante With {.TpDepositante = ECrfTpDepositante.Conveniada, .Cod = cCldDepositante.Contrato, .Perfil = cCldDepositante.Perfil}
                NomeDepositanteTxt.Text = If(wOk, cCldDepositante.NomeFantasia, "CONTRATO INEXISTENTE")
            End If
            If wOk Then D.Aliquota = New PFI(D.Perfil, 0).Aliquota
            FTxtTextoCor(NomeDepositanteTxt, NomeDepositanteTxt.Text, If(wOk, Color.LightGreen, Color.Tomato))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        Return wOk
    End Function

    ''' <summary>
    ''' Totals the rides marked PAGAR in DvwDepositos (driver value) into P, with the depositor's
    ''' fee and the typed discounts, additions, IRRF and payment forms. What is left after the
    ''' payment forms is credited to the bank account. Problems go to StatusPagamentoTxt.
    ''' </summary>
    Private Sub CalcularVrLiquido()
        Dim wStatus As String = ""
        P = New Pagamento
        For C As Integer = 0 To DvwDepositos.Rows.Count - 1
            If FTexto(DvwDepositos("pagar", C).Value).ToUpper = "PAGAR" Then P.VrBruto += Fdecimal(DvwDepositos("vr.MOT", C).Value)
        Next
        PcTaxaTxt.Text = If(D Is Nothing, "", FdecimalMask(D.Aliquota, True, False, 0))
        P.VrTaxa = If(D Is Nothing, 0D, Math.Round(P.VrBruto * D.Aliquota / 100D, 2))
        P.VrDesconto = Fdecimal(VrDescontoTxt.Text)
        P.VrAcrescimo = Fdecimal(VrAcrescimoTxt.Text)
        P.VrIrrf = Fdecimal(VrIrrfTxt.Text)
        P.VrDinheiro = Fdecimal(VrDinheiroTxt.Text)
        P.VrCheque = Fdecimal(VrChequeTxt.Text)
        P.VrMensalidade = Fdecimal(VrMensalidadeTxt.Text)
        P.VrBoleto = Fdecimal(VrBoletoTxt.Text)
        P.VrLiquido = P.VrBruto - P.VrTaxa - P.VrDesconto + P.VrAcrescimo - P.VrIrrf
        P.VrCreditoConta = P.VrLiquido - P.VrDinheiro - P.VrCheque - P.VrMensalidade - P.VrBoleto
        VrBrutoTxt.Text = FdecimalMask(P.VrBruto, True, False, 0)
        VrTaxaTxt.Text = FdecimalMask(P.VrTaxa, True, False, 0)
        VrLiquidoTxt.Text = FdecimalMask(P.VrLiquido, True, False, 0)
        VrCreditoContaTxt.Text = FdecimalMask(P.VrCreditoConta, True, False, 0)
        If D Is Nothing Then wStatus = "Indique um depositante válido"
        If wStatus = "" And P.VrBruto = 0 Then wStatus = "Marque as corridas a pagar (PAGAR)"
        If wStatus = "" And P.VrCreditoConta < 0 Then wStatus = "Pagamentos maiores que o valor líquido"
        FTxtTextoCor(StatusPagamentoTxt, wStatus, If(wStatus = "", Color.LightGreen, Color.Tomato))
    End Sub

    ''' <summary>Hides the payment panel once a payment was recorded.</summary>
    Private Sub OcultarControlesDePagamento()
        For Each wCtl As Control In New Control() {PagamentoLbl, PagamentoPkr, PagamentoBtn, PcTaxaLbl, PcTaxaTxt, VrBrutoLbl, VrBrutoTxt, VrTaxaLbl, VrTaxaTxt,
                                                     VrDescontoLbl, VrDescontoTxt, VrAcrescimoLbl, VrAcrescimoTxt, VrIrrfLbl, VrIrrfTxt, VrLiquidoLbl, VrLiquidoTxt,
                                                     VrDinheiroLbl, VrDinheiroTxt, VrChequeLbl, VrChequeTxt, VrMensalidadeLbl, VrMensalidadeTxt, VrBoletoLbl, VrBoletoTxt,
                                                     VrCreditoContaLbl, VrCreditoContaTxt, StatusPagamentoTxt}
            wCtl.Visible = False
            If TypeOf wCtl Is TextBox Then wCtl.Text = ""
        Next
        P = Nothing
    End Sub

    ''' <summary>Refreshes the summary by depositor and, for the current depositor, its rides still to pay.</summary>
    Private Sub ExibirResumoAtualizado()
        aResumo(1) = String.Format(aResumo(0), vbCrLf, "")
        FDvwFill(Me, DvwResumo, aResumo)
        If D IsNot Nothing Then
            aCorridasPorDepositante(1) = String.Format(aCorridasPorDepositante(0), vbCrLf, D.TpDepositante, D.Cod, D.Perfil)
            FDvwFill(Me, DvwDepositos, aCorridasPorDepositante)
        End If
    End Sub

End Class
