Imports System.Net.Mail

Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings, permissions and lists of the screen. The EvraVex connection comes from 'EvraVex/Conexão'
    ''' (as in FRMCRFI2), its image view from 'EvraVex/view com imagens'; the profiles offered in PerfilCbx
    ''' from 'FRMDPTI3-perfis' = "antecipação|depósito|parcerias|conveniadas".
    ''' </summary>
    Private Sub FRMDPTI3_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            cEPR = New EPR(1)
            ' Appending six bars guarantees at least seven fields after the split, so aEvraVex(0)
            ' to aEvraVex(5) can be read even when the setting is empty or short; an empty setting
            ' gives all-empty fields.
            aEvraVex = (FTexto(FOcrSelect("EvraVex/Conexão"), 0) & "||||||").Split("|"c)
            ' Fields 0 to 3 build the connection; field 4 is not read here and field 5 is read
            ' next.
            EvraVex = New SqlServerDb(aEvraVex(0), aEvraVex(1), aEvraVex(2), aEvraVex(3), "")
            wTipoQruPadrao = FInteiro(aEvraVex(5))
            wViewComImagens = FTexto(FOcrSelect("EvraVex/view com imagens"), 0)
            wTransbordoPrefixoProprio = FTexto(FOcrSelect("EvraVex: dsTransbordoPrefixo"), 0)
            ' Importing from EvraVex depends only on the first field of the connection setting
            ' being filled in.
            PermitirImportarDoEvraVex = aEvraVex(0) <> ""
            ' FInteiroDefault supplies 9999 here, and 730 for the deadline below, when the setting
            ' gives no usable number.
            PrefixoDeTerceirosNaRegiao = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2-transbordo: prefixo de terceiros")), 9999)
            PrefixoDeTerceirosForaDaRegiao = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2/FRMDPTI3-prefixo de terceiros sem transbordo")), 9999)
            PrazoMaximoCorridasConveniadas = FInteiroDefault(FInteiro(FOcrSelect("PRAZO DEPÓSITO CONVENIADAS")), 730)
            PermitirImagensDeVoucherEletronico = FBoolean(FOcrSelect("FRMDPTI3-Permitir imagens de voucher eletrônico"))

            ' All three conditions must hold: a connection, an image view name and the user's
            ' permission.
            PodeImportarImagensDoEvraVex = PermitirImportarDoEvraVex And wViewComImagens <> "" And FPermissaoPara("FRMDPTI3-importar imagens do EvraVex")
            PodeImportarImagensDePastaLocal = FPermissaoPara("FRMDPTI3-importar imagens de pasta local")
            PodeAlterarFormaDePagamento = FPermissaoPara("FRMDPTI3-alterar forma de pagamento")
            PodeGerarCorridasDeParceriasDeTransbordo = FPermissaoPara("FRMDPTI3-gerar corridas de parcerias de transbordo")
            PodeGerarCorridasProprias = FPermissaoPara("FRMDPTI3-gerar corridas próprias")
            PodeGerarRecibosDePagamento = FPermissaoPara("FRMDPTI3-gerar recibos de pagamento")
            PodeFazerUploadDeImagemNaoEncontradaNaHospedagem = FPermissaoPara("FRMDPTI3-upload de imagem não encontrada na hospedagem")
            PodeAtualizarImagemNaWeb = FPermissaoPara("FRMDPTI3-atualizar imagem na web")
            ' Set unconditionally, unlike the other switches, which come from settings or
            ' permissions.
            PermitirIndicarDepositante = True

            ' The payment forms whose rides may be released: vouchers, and electronic ones when allowed.
            lFormaPagtoPermitidas.AddRange({ECrfFormaPagto.Voucher, ECrfFormaPagto.VoucherAvulso})
            ' Electronic boleto rides join the payable forms only when their voucher images are
            ' allowed by setting.
            If PermitirImagensDeVoucherEletronico Then lFormaPagtoPermitidas.Add(ECrfFormaPagto.BoletoEletronico)
            ' Position = CrfFormaPagto, as ExibirDadosDaCorrida selects it.
            CrfFormaPagtoCbx.DataSource = [Enum].GetValues(GetType(ECrfFormaPagto)).Cast(Of ECrfFormaPagto).Select(Function(f) $"{CInt(f)}-{f}").ToList
            TpDepositanteCbx.DataSource = {"Selecione", "1-Unidade", "2-Conveniada"}

            ' Three extra bars guarantee four fields, so a missing or short setting leaves the
            ' missing profiles at 0.
            Dim aPerfis() As String = (FTexto(FOcrSelect("FRMDPTI3-perfis"), 0) & "|||").Split("|"c)
            wPerfilAntecipacao = FInteiro(aPerfis(0)) : wPerfilDeposito = FInteiro(aPerfis(1))
            wPerfilParcerias = FInteiro(aPerfis(2)) : wPerfilConveniadas = FInteiro(aPerfis(3))
            ' Index 0 stands for "Selecione", so positions 1 to 4 of aPerfil line up with the
            ' items "1-Antecipar" to "4-Conveniada" of PerfilCbx.
            aPerfil = {0, wPerfilAntecipacao, wPerfilDeposito, wPerfilParcerias, wPerfilConveniadas}
            ' The choice between anticipating and depositing is offered only if at least one
            ' profile is configured above 0.
            ExibirEscolhaDoMotoristaEntreAnteciparOuDepositar = aPerfil.Any(Function(p) p > 0)
            PerfilCbx.DataSource = {"Selecione", "1-Antecipar", "2-Depositar", "3-Parceria", "4-Conveniada"}

            ' The QRU box is hidden along with the import button, since it only serves the EvraVex
            ' image import.
            ImagensEvraVexBtn.Enabled = PodeImportarImagensDoEvraVex : QrusTxt.Visible = PodeImportarImagensDoEvraVex
            ImagensPastaLocalBtn.Enabled = PodeImportarImagensDePastaLocal
            GerarCorridaConveniadaChk.Visible = PodeGerarCorridasDeParceriasDeTransbordo
            RecibosBtn.Enabled = PodeGerarRecibosDePagamento
            ' These two act on a single ride, so they start disabled.
            AlterarFormaPagtoBtn.Enabled = False : EmailBtn.Enabled = False
            ' The period runs from the first day of the current month to today: on the 17th,
            ' AddDays(-17 + 1) moves back 16 days to the 1st.
            DtDepositoDePkr.Value = Today.AddDays(-Today.Day + 1) : DtDepositoAtePkr.Value = Today
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            FTxtGotFocus(DepositanteTxt, "Depositante,I,0,999999")
            FTxtGotFocus(QrusTxt, "QRUs,T,0,32767")
            FDvwBotaoDireitoMouse(DvwCorridas) : FDvwBotaoDireitoMouse(DvwDepositos) : FDvwBotaoDireitoMouse(DvwResumo) : FDvwBotaoDireitoMouse(DvwRecibos)
            ' Hides the payment panel that ResumoBtn_Click later reveals.
            OcultarControlesDePagamento()
            Inicializar()
            CancelButton = SairBtn
            ' The folder returned here is handed back to FFrmSaveWLS when the form closes.
            wPastaImagens = FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            ' Any failure skips the remaining steps, so the settings, permissions and lists that
            ' follow keep their default values.
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub FRMDPTI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, wPastaImagens)
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub

    Private Sub DepositanteTxt_LostFocus(sender As Object, e As EventArgs) Handles DepositanteTxt.LostFocus
        ' The depositor is checked on leaving the box, and ResumoBtn_Click checks it again before
        ' building the summary.
        DepositanteValido()
    End Sub

    ''' <summary>
    ''' Summary of the released rides by depositor and, for the depositor typed, its rides: those
    ''' available (1-disponível) are marked PAGAR and the payment panel is shown with their totals.
    ''' </summary>
    Private Sub ResumoBtn_Click(sender As Object, e As EventArgs) Handles ResumoBtn.Click
        Try
            DepositanteValido()
            ExibirResumoAtualizado()
            ' With no summary or no rides for the depositor, the payment panel stays hidden.
            If D Is Nothing OrElse DvwDepositos.Rows.Count = 0 Then Exit Sub
            For C As Integer = 0 To DvwDepositos.Rows.Count - 1
                ' Only available rides with no RD are marked: situação "1-disponível" with RD 0
                ' gets PAGAR, but the same situação with RD 5 does not.
                If FTexto(DvwDepositos("situação", C).Value).StartsWith("1") And FInteiro(DvwDepositos("RD", C).Value) <= 0 Then DvwDepositos("pagar", C).Value = "PAGAR"
            Next
            ' Reveals the payment panel, which is hidden at load.
            For Each wCtl As Control In New Control() {PagamentoLbl, PagamentoBtn, PcTaxaLbl, PcTaxaTxt, VrBrutoLbl, VrBrutoTxt, VrTaxaLbl, VrTaxaTxt,
                                                         VrDescontoLbl, VrDescontoTxt, VrAcrescimoLbl, VrAcrescimoTxt, VrIrrfLbl, VrIrrfTxt, VrLiquidoLbl, VrLiquidoTxt,
                                                         VrDinheiroLbl, VrDinheiroTxt, VrChequeLbl, VrChequeTxt, VrMensalidadeLbl, VrMensalidadeTxt, VrBoletoLbl, VrBoletoTxt,
                                                         VrCreditoContaLbl, VrCreditoContaTxt, StatusPagamentoTxt}
                wCtl.Visible = True
            Next
            ' Totals are computed only once the panel is visible and the rides are marked.
            CalcularVrLiquido()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>Asks the driver of the ride shown, by e-mail, for a new photo of its voucher.</summary>
    Private Sub EmailBtn_Click(sender As Object, e As EventArgs) Handles EmailBtn.Click
        Try
            ' Without the driver's address nothing is sent; the message wording refers to the
            ' unit.
            If cMTR.Email = "" Then FMsg("Unidade sem e-mail cadastrado", MessageBoxIcon.Exclamation) : Exit Sub
            ' The sender is the driver's company, with company 1 used when none is recorded.
            Dim cEmpresa As EPR = lEmpresaDados(FInteiroDefault(cMTR.Empresa, 1))
            ' Both Using blocks dispose the message and the SMTP client even when sending throws.
            Using wEmail As New MailMessage(New MailAddress(cEmpresa.EmailEndereco, cEmpresa.EmailNome), New MailAddress(cMTR.Email, cMTR.Nome)) With {
                .Subject = $"QRU {cCRF.Qru}: nova foto do voucher",
                .Body = $"Prefixo {cCRF.Prefixo}: a imagem do voucher da QRU {cCRF.Qru} de {cCRF.Data.ToShortDateString} não permite a liberação do pagamento.{vbCrLf}Envie nova foto do voucher."}
                Using wSmtp As New SmtpClient(cEmpresa.EmailSmtpServidor, cEmpresa.EmailSmtpPorta) With {
                    .EnableSsl = cEmpresa.EmailSmtpSsl, .Credentials = New Net.NetworkCredential(cEmpresa.EmailUsuario, cEmpresa.EmailPassword)}
                    ' A failed send throws into FErro, so neither the log entry nor the status
                    ' line below is written.
                    wSmtp.Send(wEmail)
                End Using
            End Using
            ' The request is logged under the ride's provider, QRU type and QRU, only after a
            ' successful send.
            FOcrInsert("TB_CRF", $"{cCRF.Prestador} {cCRF.TipoQru} {cCRF.Qru}", wpLogin, "E-mail solicitando nova foto")
            FTxtTextoCor(StatusTxt, $"E-mail enviado para {cMTR.Email}", Color.LightGreen)
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' The ride shown changes to voucher with the local image as its voucher (aCrfAlteracaoFormaPagto),
    ''' the image goes to the web host; a failed upload undoes the change.
    ''' </summary>
    Private Sub AlterarFormaPagtoBtn_Click(sender As Object, e As EventArgs) Handles AlterarFormaPagtoBtn.Click
        Try
            ' wFileInfo is the local image chosen for this ride; without one nothing changes.
            If wFileInfo Is Nothing Then FMsg("Indique a imagem a que se refere esta corrida", MessageBoxIcon.Exclamation) : Exit Sub
            ' The default answer is No.
            If FYesNo($"Altera a forma de pagamento da QRU {cCRF.Qru} para voucher?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' Element 0 holds the template and element 1 the filled batch; placeholder 0 is a line
            ' break.
            aCrfAlteracaoFormaPagto(1) = String.Format(aCrfAlteracaoFormaPagto(0), vbNewLine, FSqlNumeric(cCRF.Prestador, ",", True), FSqlNumeric(cCRF.TipoQru, ",", True),
                                                       FSqlNumeric(cCRF.Qru, ",", True), FSqlStr(wFileInfo.Extension, True, ","), FSqlStr(wpLogin, True, ","))
            ' The answer splits into a status (0), the value the undo batch needs (1) and the
            ' remote path the image is uploaded to (2).
            aStatus = FTexto(FSqlExecuteScalar(aCrfAlteracaoFormaPagto(1)), 0).Split("|"c)
            ' The upload is attempted only after the database change has succeeded.
            If Not FSemErrosAlertas(aStatus(0), "") Then Exit Sub
            wStatus = FFtpUpLoadFile(cEPR, wArquivoLocal, aStatus(2), True, Nothing)
            If FSemErrosAlertas(wStatus, "") Then
                ' On success the ride leaves the list and its image is no longer offered.
                ExcluirLinhaEDesconsiderarImagem()
            Else
                ' A failed upload reverts the database change using the value from field 1 of the
                ' earlier answer.
                aCrfUploadAlteradaoFormaPagtoFalhou(1) = String.Format(aCrfUploadAlteradaoFormaPagtoFalhou(0), vbNewLine, FSqlNumeric(cCRF.Prestador, ",", True),
                                                                       FSqlNumeric(cCRF.TipoQru, ",", True), FSqlNumeric(cCRF.Qru, ",", True), FSqlNumeric(aStatus(1), ",", True))
                ' Shows the outcome of the undo itself.
                FSemErrosAlertas(FTexto(FSqlExecuteScalar(aCrfUploadAlteradaoFormaPagtoFalhou(1)), 0), "")
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

End Class
