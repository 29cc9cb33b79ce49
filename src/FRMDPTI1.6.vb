' Manages deposits and boletos on this form: it shows or hides optional boleto fields for a CLD,
' validates a boleto's trip value against the image value, checks the boleto prefix against the
' depositor's MTR, cleans origin and destination text, and saves a new deposit. Saving starts in
' GravarBtn_Click, which sends deposit inclusions to GravarDpt. GravarDpt fills the shared cDPT,
' runs the wDptInsert SQL and takes the new deposit number. It then calls GravarLdp, which reloads
' cDPT from that number and writes LDP ledger entries. Boleto inclusion and alteration go to
' GravarCrf instead. wInsert and wUpdate hold the SQL text last built, and wVrCreditoEmConta
' carries a running total between ledger entries.
Imports System.Data.SqlClient

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Net credit built by GravarLdp: boleto and voucher values are added and their fees are
    ''' subtracted. It is reset to zero only when the deposit's PcBoletos is above zero.
    ''' </summary>
    Private wVrCreditoEmConta As Decimal
    Private wInsert As String
    Private wUpdate As String
    ''' <summary>
    ''' When zero and the emitter index is not 5, FCrfVrCorridaValido accepts the trip value without
    ''' matching wQruVrQruOrigem.
    ''' </summary>
    Private wQruVrCorrida As Decimal
    Private wQruVrQruOrigem As Decimal
    ''' <summary>
    ''' Cap on the net RD value that a non-Gestor user may enter when the depositor type index is 1.
    ''' </summary>
    Private wVrLimite As Decimal
    ''' <summary>
    ''' When True, GravarLdp adds a 201 entry carrying the net wVrCreditoEmConta.
    ''' </summary>
    Private GerarCreditoEmContaSempre As Boolean
    ''' <summary>
    ''' When False, GravarDpt overwrites the due date before saving instead of keeping the typed
    ''' one.
    ''' </summary>
    Private PodeInformarVencimentoRd As Boolean
    ''' <summary>
    ''' Shared members hold one value for every instance of the form; FQruPrefixoValido replaces
    ''' cMtrCorrida when the boleto has not been read.
    ''' </summary>
    Public Shared cMtrDepositante As MTR
    Public Shared cCldDepositante As CLD
    Public Shared cMtrCorrida As MTR
    Public Shared cPFI As PFI

#Region "DEPOSITOS E BOLETOS"
    ''' <summary>
    ''' A Voucher or Matricula setting of 3 hides that field, and an empty CcTitulo or Extra title
    ''' hides the matching field. Each Extra Tag starts with the Obrigatorio flag, and its last two
    ''' numbers become 2,100 for a required visible field, 0,100 for an optional one and 0,0 for a
    ''' hidden one.
    ''' </summary>
    Private Sub FExibirOcultarOpcionais(ByRef cCLD As CLD)

        CrfVoucherTxt.Visible = (cCLD.Voucher <> 3)
        CrfVoucherTxt.ReadOnly = (cCLD.Voucher = 3)
        CrfVoucherTxt.TabStop = (cCLD.Voucher <> 3)
        CrfMatriculaTxt.Visible = (cCLD.Matricula <> 3)
        CrfCcLbl.Text = If(cCLD.CcTitulo = "", "", cCLD.CcTitulo & ":")
        CrfCcLbl.Visible = (cCLD.CcTitulo <> "")
        CrfCcTxt.Visible = (cCLD.CcTitulo <> "")

        CrfExtra1Txt.Visible = (cCLD.Extra1Titulo <> "")
        CrfExtra2Txt.Visible = (cCLD.Extra2Titulo <> "")
        CrfExtra1Txt.Tag = cCLD.Extra1Obrigatorio & If(CrfExtra1Txt.Visible, If(cCLD.Extra1Obrigatorio, ",T,2,100", ",T,0,100"), ",T,0,0")
        CrfExtra2Txt.Tag = cCLD.Extra2Obrigatorio & If(CrfExtra2Txt.Visible, If(cCLD.Extra2Obrigatorio, ",T,2,100", ",T,0,100"), ",T,0,0")
        CrfVoucherLbl.Visible = CrfVoucherTxt.Visible
        CrfMatriculaLbl.Visible = CrfMatriculaTxt.Visible
        CrfCcLbl.Visible = CrfCcTxt.Visible
        ' The shared Extra label follows Extra1 only, so a title set on Extra2 alone leaves both
        ' the label and its text empty.
        CrfExtraLbl.Visible = CrfExtra1Txt.Visible
        ' Titles "A" and "B" give "A/B:"; "A" alone gives "A:".
        CrfExtraLbl.Text = If(cCLD.Extra1Titulo = "", "", cCLD.Extra1Titulo & If(cCLD.Extra2Titulo = "", "", "/" & cCLD.Extra2Titulo) & ":")
    End Sub

    ''' <summary>
    ''' The QRU check and the 5,2 value format run first, and either failure returns False. The
    ''' image comparison runs only for deposits with images whose emitter is not a Wappa one; all
    ''' other cases return True.
    ''' </summary>
    Private Function FCrfVrCorridaValido(wOperacao As Integer) As Boolean
        If Not FCrfQruValida(wOperacao) Then Return False
        If Not FValorValido(CrfVrCorridaTxt, 5, 2) Then Return False

        ' VALOR DA CORRIDA x VALOR DA PICTURE (DEVE SER SEMPRE IGUAL, A MENOS QUE TENHA IMAGEM DE RD/PD/ VOUCHER)
        If cDPT.ComImagens And Not {ECrfEmitente.WappaPendente, ECrfEmitente.WappaPaga}.Contains(EmitenteCbx.SelectedIndex) Then
            Dim wVrCorrida As Decimal = CrfVrCorridaTxt.Text
            ' An empty image value is taken as equal to the trip value, so no update is offered.
            Dim wVrImagem As Decimal = If(ValorImagemTxt.Text = "", wVrCorrida, ValorImagemTxt.Text)
            If wVrCorrida <> wVrImagem Then
                ' Answering No leaves the boleto invalid and changes nothing.
                If FYesNo($"Valor divergente com valor da imagem{vbCrLf}{vbCrLf}Deseja alterar o valor da imagem{vbCrLf}de {FdecimalMask(wVrImagem, True, True)} para {FdecimalMask(wVrCorrida, True, True)}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Return False
                ' The batch changes the IBL row only while it still holds the old value. It
                ' adjusts the deposit's boleto and deposit totals only when PcBoletos is null or
                ' zero, and it logs the change in TB_OCR. Status is cleared to an empty string
                ' only on success; the catch block rolls back and returns the failure text.
                wUpdate = $"begin try{vbCrLf}" &
                          $"  begin tran{vbCrLf}" &
                          $"    declare @Id          bigint={FSqlNumeric(IdImagemTxt.Text)}{vbCrLf}" &
                          $"            @Deposito    int={FSqlNumeric(cDPT.Deposito)}{vbCrLf}" &
                          $"            @ValorAtual  numeric(12,2)={FSqlNumeric(wVrImagem)}{vbCrLf}" &
                          $"            @NovoValor   numeric(12,2)={FSqlNumeric(wVrCorrida)}{vbCrLf}" &
                          $"            @AlteradoPor varchar(50)={FSqlStr(wpLogin)}{vbCrLf}" &
                          $"            @AlteradoEm  datetime=SysDateTime(),{vbCrLf}" &
                          $"            @PcBoletos   numeric(5,2),{vbCrLf}" &
                          $"            @Status      varchar(max)='Não foi possível realizar a alteração'{vbCrLf}{vbCrLf}" &
                          $"    select @PcBoletos=DptPcBoletos from TB_DPT where DptDeposito=@Deposito{vbCrLf}{vbCrLf}" &
                          $"    if exists (select 1 from TB_IBL where IblId=@Id and IblDeposito=@Deposito and IblVrCorrida=@ValorAtual){vbCrLf}" &
                          $"        begin{vbCrLf}" &
                          $"          update TB_IBL set IblVrCorrida=@NovoValor where IblId=@Id{vbCrLf}" &
                          $"          if IsNull(@PcBoletos,0.00)=0.00 update TB_DPT set DptVrBoletosInf+=(-@ValorAtual+@NovoValor), DptVrDepositoInf+=(-@ValorAtual+@NovoValor) where DptDeposito=@Deposito -- CONVENIADAS --{vbCrLf}" &
                          $"          insert TB_OCR values ('TB_IBL', ltrim(str(@Id,15)), @AlteradoEm, @AlteradoPor, 'Valor alterado de '+ltrim(str(@ValorAtual,12,2))+' para '+ltrim(str(@NovoValor,12,2))){vbCrLf}" &
                          $"          set @Status=''{vbCrLf}" &
                          $"        end{vbCrLf}{vbCrLf}" &
                          $"    commit tran{vbCrLf}" &
                          $"    select @Status[status]{vbCrLf}" &
                          $"end try{vbCrLf}" &
                          $"begin catch{vbCrLf}" &
                          $"    rollback tran{vbCrLf}" &
                          $"    select 'Não foi possível realizar a alteração'[status]{vbCrLf}" &
                          $"end catch{vbCrLf}"
                ' The status text from the batch goes to FSemErrosAlertas, and a False result
                ' stops validation.
                If Not FSemErrosAlertas(Funções.FTexto(FSqlExecuteScalar(wUpdate, JalviRenSql.Connection))) Then Return False
                ' Keeps the local value and the text box in step with the row just updated, so the
                ' checks below compare equal values.
                wVrImagem = wVrCorrida
                ValorImagemTxt.Text = Fdecimal(wVrImagem)
            End If
            ' Depositor type 2 with no transbordo, or with the conveniada box checked, needs only
            ' the image match.
            If cDPT.TpDepositante = 2 And (cCldDepositante.IdTransbordo = 0 Or QruDaConveniadaChk.Checked) Then Return wVrCorrida = wVrImagem
            ' Otherwise the value must also equal the QRU origin value, unless the emitter index
            ' is not 5 and wQruVrCorrida is zero. Example: trip 50, image 50, origin 40 and
            ' emitter 5 give False.
            Return (wVrCorrida = wVrImagem And (wVrCorrida = wQruVrQruOrigem Or (EmitenteCbx.SelectedIndex <> 5 And wQruVrCorrida = 0)))
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Locks the contract field and the trip detail fields through FTxtReadOnly.
    ''' </summary>
    Private Sub WappaCamposReadOnly()
        FTxtReadOnly(CrfContratoTxt, True, False, True, True, True)
        FTxtReadOnly({CrfDataTxt, CrfInicioTxt, CrfTerminoTxt, CrfKmTotalTxt, CrfMatriculaTxt, CrfCcTxt, CrfVoucherTxt,
                      CrfUsuarioTxt, CrfOrigemTxt, CrfDestinoTxt, CrfExtra1Txt, CrfExtra2Txt}, True, True, True, True, True)
    End Sub

    ''' <summary>
    ''' The 4,0 format is checked first, and type 2 depositors then accept any prefix. For an unread
    ''' boleto, the typed prefix loads cMtrCorrida as a side effect. It is accepted if the depositor
    ''' takes third-party boletos or the prefix matches the deposit's prefix or PrefixoOutro.
    ''' </summary>
    Private Function FQruPrefixoValido()
        If Not FValorValido(CrfPrefixoTxt, 4, 0) Then Return False
        If cDPT.TpDepositante = 2 Then Return True
        Dim wPrefixo As Integer = CrfPrefixoTxt.Text
        If CRFcorrida.StatusLeitura = 0 Then
            cMtrCorrida = New MTR(wPrefixo.ToString)
            Return cMtrDepositante.AceitarBoletosTerceiros Or wPrefixo = cDPT.Prefixo Or wPrefixo = cMtrDepositante.PrefixoOutro
        Else
            ' A read boleto must carry the typed prefix before any ownership rule applies.
            If wPrefixo <> CRFcorrida.Prefixo Then Return False
            If cMtrDepositante.AceitarBoletosTerceiros Then Return True ' DEPOSITANTE ACEITA BOLETOS DE TERCEIROS
            If CRFcorrida.Unidade = cDPT.Matricula Then Return True ' BOLETO DO DEPOSITANTE
            ' Requiring Unidade above zero stops a zero MatriculaOutro from matching every boleto
            ' without a unit.
            If CRFcorrida.Unidade = cMtrDepositante.MatriculaOutro And CRFcorrida.Unidade > 0 Then Return True ' BOLETO DA CONVENIADA
            ' A boleto with no unit falls back to comparing its prefix with the depositor's two
            ' prefixes.
            If CRFcorrida.Unidade = 0 And (CRFcorrida.Prefixo = cMtrDepositante.Prefixo Or CRFcorrida.Prefixo = cMtrDepositante.PrefixoOutro) Then Return True
            Return False
        End If
    End Function

    Private Function FOrigemDestino(wOrigemDestino As String) As String
        FOrigemDestino = FAjustarNome(wOrigemDestino.Replace(".", " "), True)
        ' Both spellings are nine characters long, so the Substring cut drops exactly the city
        ' name before trimming.
        If FOrigemDestino.ToUpper.EndsWith("SAO PAULO") Or FOrigemDestino.ToUpper.EndsWith("SÃO PAULO") Then
            FOrigemDestino = FOrigemDestino.Substring(0, FOrigemDestino.Length - 9).Trim
        End If
        ' PadRight(1) turns an empty result into a single space, which is not a digit, so the loop
        ' ends on empty input. Each pass drops one leading character and trims, so "123 Rua X"
        ' becomes "23 Rua X", then "3 Rua X", then "Rua X".
        While "0123456789".Contains(FOrigemDestino.PadRight(1)(0))
            FOrigemDestino = FOrigemDestino.PadRight(1).Substring(1).Trim
        End While
    End Function

    ''' <summary>
    ''' Clock and version are checked first. With tab 1 selected, a click only returns to tab 0 and
    ''' saves nothing, so a second click is needed.
    ''' </summary>
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Return
        If DepositoTbc.SelectedIndex = 1 Then
            DepositoTbc.SelectedIndex = 0
            Return
        End If
        If wOperacao = EOperacao.DepositoInclusao Then
            GravarDpt()
        ElseIf wOperacao = EOperacao.BoletoInclusao Or wOperacao = EOperacao.BoletoAlteracao Then
            GravarCrf()
        Else
            FSemErrosAlertas("Nada foi gravado (entre em contato com o suporte)")
        End If
    End Sub

    Private Sub GravarDpt()
        Try
            ' Tab 1 or invalid fields send the user back to tab 0 without saving.
            If DepositoTbc.SelectedIndex = 1 Or Not FCamposValidosDpt() Then
                DepositoTbc.SelectedIndex = 0
                Exit Sub
            End If
            If VrDepositoInfTxt.Text <> "" Then
                ' Non-Gestor users cannot save an RD of depositor type index 1 with a net value
                ' above wVrLimite.
                If Not Gestor And CDec(VrDepositoInfTxt.Text) > wVrLimite And TpDepositanteCbx.SelectedIndex = 1 Then
                    FSemErrosAlertas($"Você não tem permissão para lançar{vbCrLf}RDs com valor acima de {FdecimalMask(wVrLimite, True, True)}")
                    Exit Sub
                End If
                ' RDs COM VALOR ACIMA DE XXX SOLICITA QUE DIGITE NOVAMENTE PARA CONFIRMAR
                If CDec(VrDepositoInfTxt.Text) > wVrAlerta And TpDepositanteCbx.SelectedIndex = 1 Then
                    If Fdecimal(InputBox("Confirme o valor líquido do RD:")) <> CDec(VrDepositoInfTxt.Text) Then
                        FSemErrosAlertas("Valor líquido incorreto")
                        Exit Sub
                    End If
                End If
            End If
            ' VERIFICA TAXA INFORMADA COM O DEPOSITO
            Dim wTxTaxa As Decimal
            If Not Decimal.TryParse(PcBoletosTxt.Text, wTxTaxa) Then
                FMsg("Taxa incorreta", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' GRAVAR REGISTRO DE DPT
            If MessageBox.Show("Grava novo DEPÓSITO?", wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            ' Without permission to enter a due date, type index 2 takes the invoice due date and
            ' every other type takes the deposit date.
            If Not PodeInformarVencimentoRd AndAlso TpDepositanteCbx.SelectedIndex = 2 Then
                DtVencimentoTxt.Text = FaturaVencimentoTxt.Text
            ElseIf Not PodeInformarVencimentoRd Then
                DtVencimentoTxt.Text = DtDepositoTxt.Text
            End If
            ' Every computed total, rate and count starts at zero, with Situacao and Lancado set
            ' to 1. ComImagens is not set here, so it keeps whatever cDPT already held.
            With cDPT
                .TpDepositante = TpDepositanteCbx.SelectedIndex
                .DtDeposito = DtDepositoTxt.Text
                .Matricula = DptMatriculaTxt.Text
                .Prefixo = CInt(Val(DepositanteTxt.Text))
                .QtBoletosInf = FInteiro(QtBoletosInfTxt.Text)
                .VrBoletosInf = Fdecimal(VrBoletosInfTxt.Text)
                .TxBoletosInf = 0.00
                .VrDepositoInf = Fdecimal(VrDepositoInfTxt.Text)
                .QtBoletos = 0
                .VrBoletos = Decimal.Zero
                .PcBoletos = PcBoletosTxt.Text
                .TxBoletos = 0.00
                .VrDeposito = Decimal.Zero
                .Situacao = 1
                .UsuarioAlt = wpLogin
                .QtWappaInf = FInteiro(QtWappaInfTxt.Text)
                .VrWappaInf = Fdecimal(VrWappaInfTxt.Text)
                .TxWappaInf = Decimal.Zero
                .QtWappa = 0
                .VrWappa = Decimal.Zero
                .TxWappa = Decimal.Zero
                .Empresa = DptEmpresaTxt.Text
                .Lancado = 1
                .FaturaNumero = FInteiro(FaturaNumeroTxt.Text)
                .FaturaEmitidaEm = FData(FaturaEmitidaEmTxt.Text, True)
                .FaturaRecebidaEm = FData(FaturaRecebidaEmTxt.Text, True)
                .DtVencimento = FData(DtVencimentoTxt.Text, True)
                .FaturaVencimento = FData(FaturaVencimentoTxt.Text, True)
                .FaturaVrLiquido = Fdecimal(FaturaVrLiquidoTxt.Text)
                .Perfil = cPFI.Perfil
                ' Placeholder {0} is the line break, and the values follow in this order. The
                ' wDptInsert template must list its columns in the same sequence.
                wInsert = String.Format(wDptInsert, vbCrLf,
                                        FSqlNumeric(.TpDepositante),
                                        FSqlData(.DtDeposito),
                                        FSqlNumeric(.Matricula),
                                        FSqlNumeric(.Prefixo),
                                        FSqlNumeric(.QtBoletosInf, , False),
                                        FSqlNumeric(.VrBoletosInf, , False),
                                        FSqlNumeric(.TxBoletosInf, , False),
                                        FSqlNumeric(.VrDepositoInf, , False),
                                        FSqlNumeric(.QtBoletos, , False),
                                        FSqlNumeric(.VrBoletos, , False),
                                        FSqlNumeric(.PcBoletos, , False),
                                        FSqlNumeric(.TxBoletos, , False),
                                        FSqlNumeric(.VrDeposito, , False),
                                        FSqlNumeric(.Situacao),
                                        FSqlData(.DtVencimento),
                                        FSqlStr(.UsuarioAlt),
                                        FSqlNumeric(.QtWappaInf, , False),
                                        FSqlNumeric(.VrWappaInf, , False),
                                        FSqlNumeric(.TxWappaInf, , False),
                                        FSqlNumeric(.QtWappa, , False),
                                        FSqlNumeric(.VrWappa, , False),
                                        FSqlNumeric(.TxWappa, , False),
                                        FSqlNumeric(DptEmpresaTxt.Text),
                                        FSqlNumeric(.Lancado),
                                        FSqlNumeric(.FaturaNumero),
                                        FSqlData(.FaturaEmitidaEm),
                                        FSqlData(.FaturaRecebidaEm),
                                        FSqlData(.FaturaVencimento),
                                        FSqlNumeric(.FaturaVrLiquido), FSqlNumeric(.Perfil), FSqlBoolean(.ComImagens))
            End With
            Using cmdGravarDpt As New SqlCommand(wInsert, JalviRenSql.Connection)
                ' The scalar result is the new deposit number, and a negative value means the
                ' insert failed.
                wDptDeposito = cmdGravarDpt.ExecuteScalar
            End Using
            If wDptDeposito < 0 Then
                FMsg("Não foi possível gravar o depósito. Tente novamente", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Disabled before the ledger step so a repeated click cannot insert the same deposit
            ' twice.
            GravarBtn.Enabled = False
            ' Ledger entries are written before the refresh, so PesquisarDpt shows them.
            GravarLdp(wDptDeposito)
            DepositoTxt.Text = wDptDeposito
            PesquisarDpt(False)
        Catch ex As Exception : FErro(ex, Me) : End Try
    End Sub

    ''' <summary>
    ''' Reloads cDPT from the saved deposit, so ledger values come from the stored row. One LDP
    ''' object is reused, and only Historico and Valor change between Incluir calls. Nothing is
    ''' written when PcBoletos is zero or below.
    ''' </summary>
    Private Sub GravarLdp(wDeposito As Integer)
        Try
            cDPT = New DPT(wDeposito)
            If cDPT.PcBoletos > 0 Then
                wVrCreditoEmConta = 0.00
                Dim cLDP As New LDP With {.Deposito = cDPT.Deposito, .Data = cDPT.DtDeposito, .CtaConta = cDPT.Empresa, .Matricula = cDPT.Matricula, .Prefixo = cDPT.Prefixo, .LancadoPor = wpLogin, .Situacao = 1, .Empresa = cDPT.Empresa}
                If cDPT.VrBoletosInf > 0 Then
                    cLDP.Historico = 505 ' BOLETOS INFORMADO(S)
                    cLDP.Valor = cDPT.VrBoletosInf
                    cLDP.Incluir()
                    wVrCreditoEmConta += cLDP.Valor
                    cLDP.Historico = 105 ' TAXA(S) DE SERVIÇO(S)
                    ' Example: boletos of 1000.00 at 2.5 give a fee of 25.00, leaving 975.00 in
                    ' wVrCreditoEmConta.
                    cLDP.Valor = FRound(cLDP.Valor * (cDPT.PcBoletos / 100), 2)
                    cLDP.Incluir()
                    wVrCreditoEmConta -= cLDP.Valor
                End If
                If cDPT.VrWappaInf > 0 Then
                    cLDP.Historico = 506 ' VOUCHERS INFORMADO(S)
                    cLDP.Valor = cDPT.VrWappaInf
                    cLDP.Incluir()
                    wVrCreditoEmConta += cLDP.Valor
                    cLDP.Historico = 106 ' TAXA(S) DE SERVIÇO(S) VOUCHERS
                    ' The voucher fee rate is read from the text box, not from the reloaded cDPT.
                    ' Vouchers of 200.00 at 2.5 add 195.00, so the running total in the example
                    ' becomes 1170.00.
                    cLDP.Valor = FRound(cLDP.Valor * (Fdecimal(PcBoletosTxt.Text) / 100), 2)
                    cLDP.Incluir()
                    wVrCreditoEmConta -= cLDP.Valor
                End If
                ' The credit entry records the net of both blocks, which can be zero when neither
                ' informed value is positive.
                If GerarCreditoEmContaSempre Then
                    cLDP.Historico = 201 ' CRÉDITO EM CONTA
                    cLDP.Valor = wVrCreditoEmConta
                    cLDP.Incluir()
                End If
            End If
        Catch ex As Exception : FErro(ex, Me) : End Try
    End Sub

#End Region

End Class
