' Saves a ride edited on this form, releases its payment, then uploads the attached image and
' discards it from the pending grid. The save handler first checks the fields and the loaded
' records, collecting messages in wErros, and stops before any database work if FSemErrosAlertas
' reports any. It then copies the text boxes into cCRF and runs the insert/update template, whose
' reply is split on "|" into a ride number and a message. Next it runs the payment-release
' template, whose reply carries an error text, an id and an upload target. A successful upload
' calls ExcluirLinhaEDesconsiderarImagem, which moves the local file into a dated trash folder and
' drops the shown grid row, using the form fields wFileInfo, wArquivoLocal and
' iRowIndexImagemExibida.
Imports System.IO

Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    Private Sub GravarBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GravarBtn.Click
        Dim aTxtNaoObrigatorios() As TextBox
        Dim wImagemNecessaria As Boolean = True, wExt As String = ""
        ' wErros is cleared on every click so that messages from an earlier attempt are not shown
        ' again.
        wErros = ""
        Try

            ' When the depositor choice is enabled, index 0 means no depositor was picked, and the
            ' save stops here before any other check.
            If PermitirIndicarDepositante And TpDepositanteCbx.SelectedIndex = 0 Then
                FMsg("Indique o favorecido do depósito", MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The image stays required unless the grid holds exactly one row whose url and local
            ' cells both read as empty; with zero or several rows it remains True.
            If DvwCorridas.Rows.Count = 1 Then wImagemNecessaria = (FTexto(DvwCorridas("url", 0).Value, 0) <> "" Or FTexto(DvwCorridas("local", 0).Value, 0) <> "")
            ' This guard is what lets the extension checks further down read wFileInfo.Extension
            ' without testing it for Nothing.
            If wImagemNecessaria And wFileInfo Is Nothing Then
                FMsg("Indique a imagem a que se refere esta corrida", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If Not HorarioEVersaoCorretos() Then Exit Sub

            aTxtNaoObrigatorios = {CrfContratoTxt, CrfVoucherTxt, CrfVrCorridaTxt, CrfMatriculaTxt, CrfCcTxt, CrfUsuarioTxt, CrfOrigemTxt, CrfDestinoTxt, CrfExtra1Txt, CrfExtra2Txt}
            If Not FTxtCorretos(aTxtNaoObrigatorios, True) Then Exit Sub

            ' Each of these fields is checked only when it is visible and editable, so a hidden or
            ' read-only field never adds an error.
            If CrfDataTxt.Visible And Not CrfDataTxt.ReadOnly Then
                If Not FDataValida(CrfDataTxt, PrazoMaximoCorridasConveniadas, 0, False, Date.MinValue) Then wErros &= $"Data incorreta{vbNewLine}"
            End If

            If CrfInicioTxt.Visible And Not CrfInicioTxt.ReadOnly Then
                If Not FHoraValida(CrfInicioTxt, True) Then wErros &= $"Início incorreto{vbNewLine}"
            End If

            If CrfTerminoTxt.Visible And Not CrfTerminoTxt.ReadOnly Then
                If Not FHoraValida(CrfTerminoTxt, True) Then wErros &= $"Término incorreto{vbNewLine}"
            End If

            If CrfKmTotalTxt.Visible And Not CrfKmTotalTxt.ReadOnly Then
                If Not FValorValido(CrfKmTotalTxt, 4, 0, "", True, False, "", 0D) Then wErros &= $"Km incorreto{vbNewLine}"
            End If

            ' From here on, failures are added to wErros instead of exiting, so all problems are
            ' reported together at the single gate below.
            If Not NovoContratoValido() Then wErros &= $"Alteração de contrato não permitida{vbNewLine}"

            If cCRF.StatusLeitura = EStatusLeitura.Lido And cMTR.StatusLeitura = EStatusLeitura.NaoEncontrado And cCRF.RtDestino = 0 And Not cCRF.TpDepositante = ECrfTpDepositante.Conveniada Then
                wErros &= $"Prefixo inexistente{vbNewLine}"
            End If

            ' A ride already on file is rejected when its RtDestino is set and differs from the
            ' depositor contract's IdTransbordo, or when its Depositante differs from that
            ' contract. For example, RtDestino 0 with a matching Depositante passes.
            If cCRF.StatusLeitura = EStatusLeitura.Lido And ((cCRF.RtDestino > 0 And Not cCRF.RtDestino = cCldDepositante.IdTransbordo) Or Not cCRF.Depositante = cCldDepositante.Contrato) Then
                wErros &= $"Corrida de outra conveniada{vbNewLine}"
            End If

            If cCldNovo.StatusLeitura = 0 Then wErros &= $"Contrato inexistente{vbNewLine}"
            If cCldNovo.Situacao = ECldSituacao.Suspenso Then wErros &= $"Contrato suspenso{vbNewLine}"
            If cCldNovo.Situacao = ECldSituacao.Rescindido Then wErros &= $"Contrato rescindido{vbNewLine}"

            If TpDepositanteCbx.SelectedIndex > 0 Then
                If Not DepositanteValido() Then wErros &= $"Indique um depositante válido{vbNewLine}"
            End If

            ' CDec converts the text directly, and text it cannot convert raises an exception that
            ' the Catch below reports through FErro.
            If cCRF.StatusLeitura = EStatusLeitura.Lido And CDec(CrfVrCorridaTxt.Text) <> cCRF.VrCorrida Then
                wErros &= $"Consta outro valor na corrida: {FdecimalMask(cCRF.VrCorrida, True, True, 0)}{vbNewLine}"
            End If

            If cCRF.StatusLeitura = EStatusLeitura.Lido Then
                If cCRF.Situacao = ECrfSituacao.Faturada And Not cCRF.Contrato = FInteiro(cCldNovo.Contrato) Then
                    wErros &= $"Não é permitido alterar contrato de corrida faturada{vbNewLine}"
                End If
            End If

            If wImagemNecessaria Then
                ' The extension is lowercased before the comparison, so ".JPG" is accepted while
                ' ".gif" adds an error.
                If Not {".png", ".jpg", ".jpeg"}.Contains(wFileInfo.Extension.ToLowerInvariant()) Then
                    wErros &= $"Só são permitidos arquivos nos formatos: png jpg jpeg{vbNewLine}"
                End If
            End If

            ' When no image is needed, any FormaPagto other than 8 adds an error that shows the
            ' FormaPagto value.
            If Not wImagemNecessaria And cCRF.FormaPagto <> 8 Then wErros &= $"Esta forma de pagamento exige imagem: {cCRF.FormaPagto}{vbNewLine}"

            ' Index 1 pairs with cMtrDepositante and index 2 with cCldDepositante, the same
            ' mapping used when Depositante is assigned after saving.
            If TpDepositanteCbx.SelectedIndex = 1 Then
                If Not cMtrDepositante.AceitarBoletosTerceiros And Not cMtrDepositante.Matricula = cMTR.Matricula Then
                    wErros &= $"Não é boleteiro{vbNewLine}"
                End If
                ' The combo box's SelectedIndex is compared with EPerfil values, so the order of
                ' its items must follow the order of the enum.
                If Not {EPerfil.Antecipar, EPerfil.Depositar}.Contains(PerfilCbx.SelectedIndex) Then
                    wErros &= $"Opção: antecipar/depositar{vbNewLine}"
                End If
            End If

            If TpDepositanteCbx.SelectedIndex = 2 Then
                If Not {EPerfil.Parceria, EPerfil.Conveniada}.Contains(PerfilCbx.SelectedIndex) Then
                    wErros &= $"Opção: parceria/conveniada{vbNewLine}"
                End If
            End If

            If Not FSemErrosAlertas(wErros, "") Then Exit Sub

            ' Button2 is the default, so pressing Enter answers No and cancels the save.
            If cCldNovo.VoucherFisico Then
                If FYesNo($"Este contrato exige o voucher físico.{vbNewLine}{vbNewLine}Quer prosseguir ?", MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' cCRF is overwritten only after every check has passed, so a rejected click leaves it
            ' as it was read.
            cCRF.Prestador = FInteiro(CrfPrestadorTxt.Text)
            cCRF.TipoQru = FInteiro(CrfTipoQruTxt.Text)
            cCRF.Qru = FInteiro(CrfQruTxt.Text)
            cCRF.Prefixo = FInteiro(CrfPrefixoTxt.Text)
            cCRF.Contrato = FInteiro(cCldNovo.Contrato)
            cCRF.Voucher = FInteiro(CrfVoucherTxt.Text)
            cCRF.VrCorrida = FDecimal(CrfVrCorridaTxt.Text)
            cCRF.Data = FData(CrfDataTxt)
            cCRF.Inicio = CrfInicioTxt.Text
            cCRF.Termino = CrfTerminoTxt.Text
            cCRF.Matricula = CrfMatriculaTxt.Text
            cCRF.Cc = CrfCcTxt.Text
            cCRF.Usuario = CrfUsuarioTxt.Text
            cCRF.Origem = CrfOrigemTxt.Text
            cCRF.Destino = CrfDestinoTxt.Text
            cCRF.KmTotal = FInteiro(CrfKmTotalTxt.Text)
            cCRF.Extra1 = CrfExtra1Txt.Text
            cCRF.Extra2 = CrfExtra2Txt.Text
            ' Slot 0 holds the template and slot 1 the filled command. {0} is a newline and {1} to
            ' {20} follow the argument order here, so any placeholder added to the template must
            ' be matched by an argument in this position. The flag is "S" only for a ride that was
            ' not found while PodeGerarCorridasProprias is on.
            aInsertUpdateCrf(1) = String.Format(aInsertUpdateCrf(0),
                                            vbNewLine,
                                            FSqlNumeric(cCRF.Prestador, ",", True),
                                            FSqlNumeric(cCRF.TipoQru, ",", True),
                                            FSqlNumeric(cCRF.Qru, ",", True),
                                            FSqlNumeric(cCRF.Prefixo, ",", True),
                                            FSqlNumeric(cCRF.Contrato, ",", True),
                                            FSqlNumeric(cCRF.Voucher, ",", True),
                                            FSqlNumeric(cCRF.VrCorrida, ",", True),
                                            FSqlData(cCRF.Data, ","),
                                            FSqlHora(cCRF.Inicio, ","),
                                            FSqlHora(cCRF.Termino, ","),
                                            FSqlStr(cCRF.Matricula, True, ","),
                                            FSqlStr(cCRF.Cc, True, ","),
                                            FSqlStr(cCRF.Usuario, True, ","),
                                            FSqlStr(cCRF.Origem, True, ","),
                                            FSqlStr(cCRF.Destino, True, ","),
                                            FSqlNumeric(cCRF.KmTotal, ",", True),
                                            FSqlStr(cCRF.Extra1, True, ","),
                                            FSqlStr(cCRF.Extra2, True, ","),
                                            FSqlStr(If(cCRF.StatusLeitura = EStatusLeitura.NaoEncontrado And PodeGerarCorridasProprias, "S", "N"), True, ","),
                                            FSqlNumeric(cMtrDepositante.Matricula, ",", True)
                                            )
            ' A reply without "|" counts as failure (B).
            wStatus = FTexto(FSqlExecuteScalar(aInsertUpdateCrf(1)), 0)
            If Not wStatus.Contains("|") Then
                FMsg("Não foi possível gravar as informações (B)", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Val reads leading digits, so "123|" gives Qru 123 with an empty message. A
            ' non-numeric first part gives 0, which is caught by failure (C).
            aStatus = wStatus.Split("|")
            cCRF.Qru = Val(aStatus(0))
            If aStatus(1) <> "" Then
                FMsg(aStatus(1), MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If cCRF.Qru = 0 Then
                FMsg("Não foi possível gravar as informações (C)", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The number returned by the database is shown, so a new ride displays the Qru it was
            ' given.
            CrfQruTxt.Text = cCRF.Qru

            ' Once it is marked as read, later clicks run the stored-ride checks (value and
            ' contract) against this record.
            cCRF.StatusLeitura = EStatusLeitura.Lido
            cCRF.TpDepositante = TpDepositanteCbx.SelectedIndex
            ' The selection maps to the depositor as 1 to the driver's Matricula, 2 to the
            ' contract number, and anything else to 0.
            cCRF.Depositante = If(TpDepositanteCbx.SelectedIndex = 1, cMtrDepositante.Matricula, If(TpDepositanteCbx.SelectedIndex = 2, cCldDepositante.Contrato, 0))
            ' When the condition fails, Perfil keeps whatever value cCRF already held.
            If cCRF.Depositante > 0 And ExibirEscolhaDoMotoristaEntreAnteciparOuDepositar Then cCRF.Perfil = aPerfil(PerfilCbx.SelectedIndex)

            ' wExt keeps the file's original letter case and stays "" when no image is needed.
            If wImagemNecessaria Then wExt = wFileInfo.Extension

            aCrfLiberacaoPagamento(1) = String.Format(aCrfLiberacaoPagamento(0),
                                                vbNewLine,
                                                FSqlNumeric(cCRF.Prestador, ",", True),
                                                FSqlNumeric(cCRF.TipoQru, ",", True),
                                                FSqlNumeric(cCRF.Qru, ",", True),
                                                FSqlStr(wExt, True, ","),
                                                FSqlStr(wpLogin, True, ","),
                                                FSqlNumeric(cCRF.TpDepositante, ",", True),
                                                FSqlNumeric(cCRF.Depositante, ",", True),
                                                FSqlNumeric(cCRF.Perfil, ",", True),
                                                FSqlStr(If(wImagemNecessaria, "S", "N"), True, ",")
                                                )
            wStatus = FTexto(FSqlExecuteScalar(aCrfLiberacaoPagamento(1)), 0)
            ' Parts of the reply are [0] error text, [1] id and [2] upload target. If the first
            ' part reports errors, nothing further runs.
            aStatus = wStatus.Split("|")
            If FSemErrosAlertas(aStatus(0), "") Then
                wStatus = ""
                wId = aStatus(1)
                ' An id of 0 or less takes the no-image branch, which resets the form and makes
                ' SemImagemBtn the default button.
                If wId > 0 Then
                    Me.AcceptButton = GravarBtn
                    ' Only a successful upload moves the local file to the trash and removes its
                    ' grid row.
                    wStatus = FFtpUpLoadFile(cEPR, wArquivoLocal, aStatus(2), True, Nothing)
                    If FSemErrosAlertas(wStatus, "") Then
                        ExcluirLinhaEDesconsiderarImagem()
                        If DvwCorridas.Visible Then CrfVoucherTxt.Focus()
                    Else
                        ' After a failed upload the database is told the failure for this id, and
                        ' the row and local file stay in place.
                        aCrfUploadLiberacaoPagamentoFalhou(1) = String.Format(aCrfUploadLiberacaoPagamentoFalhou(0),
                                                vbNewLine,
                                                FSqlNumeric(cCRF.Prestador, ",", True),
                                                FSqlNumeric(cCRF.TipoQru, ",", True),
                                                FSqlNumeric(cCRF.Qru, ",", True),
                                                FSqlNumeric(wId, ",", True)
                                                )
                        wStatus = FTexto(FSqlExecuteScalar(aCrfUploadLiberacaoPagamentoFalhou(1)), 0)
                        FSemErrosAlertas(wStatus, "")
                    End If
                Else
                    Inicializar()
                    Me.AcceptButton = SemImagemBtn
                End If
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DesconsiderarImagemBtn_Click(sender As Object, e As EventArgs) Handles DesconsiderarImagemBtn.Click
        ExcluirLinhaEDesconsiderarImagem()
    End Sub

    ''' <summary>
    ''' Nothing happens unless the grid is visible and a row is shown (index 0 or more). The row is
    ''' removed only after its file has been moved. The same index is then shown again, so removing
    ''' row 1 of 3 displays what was row 2. An emptied grid reinitialises the form.
    ''' </summary>
    Private Sub ExcluirLinhaEDesconsiderarImagem()
        Try
            If DvwCorridas.Visible Then
                If Not iRowIndexImagemExibida < 0 Then
                    If MoverParaLixeira(wArquivoLocal) Then
                        DvwCorridas.Rows.Remove(DvwCorridas.Rows(iRowIndexImagemExibida))
                        If DvwCorridas.Rows.Count > 0 Then ExibirImagem("arquivo", iRowIndexImagemExibida)
                        If DvwCorridas.Rows.Count = 0 Then
                            Inicializar()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' The preview is hidden and reloaded from cEPR.UrlLogo before any file operation.
    ''' </summary>
    Private Function MoverParaLixeira(wArquivoLocal As String) As Boolean
        Try
            BoletoPbx.Visible = False
            BoletoPbx.Load(cEPR.UrlLogo)
            ' A file that no longer exists counts as already moved and returns True. Only a failed
            ' delete or move returns False. Errors reported through FErro also return False.
            If File.Exists(wArquivoLocal) Then
                wFileInfo = New FileInfo(wArquivoLocal)
                ' The trash folder sits beside the file and is named by day, so a\x.jpg goes to
                ' a\lixeira.yyyy.MM.dd\x.jpg. The form field wFileInfo is replaced here with the
                ' discarded file.
                wPastaLixeira = $"{wFileInfo.DirectoryName}\lixeira.{Format(Now.Date, "yyyy.MM.dd")}"
                If Not Directory.Exists(wPastaLixeira) Then Directory.CreateDirectory(wPastaLixeira)
                Try
                    wArquivoDestino = $"{wPastaLixeira}\{wFileInfo.Name}"
                    ' A file with the same name already in today's trash is replaced, so only the
                    ' latest copy of a repeated name is kept.
                    If File.Exists(wArquivoDestino) Then File.Delete(wArquivoDestino)
                    File.Move(wArquivoLocal, wArquivoDestino)
                Catch ex As Exception
                    FMsg("Não foi possível mover a imagem para a pasta lixeira", MessageBoxIcon.Exclamation)
                    Return False
                End Try
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
            Return False
        End Try
        Return True
    End Function

    Private Sub PagamentoLbl_Click(sender As Object, e As EventArgs) Handles PagamentoLbl.Click
        ' Opening the picker resets it to today every time, while closing it keeps the chosen
        ' value.
        If PagamentoPkr.Visible = False Then PagamentoPkr.Value = Now.Date
        PagamentoPkr.Visible = Not PagamentoPkr.Visible
    End Sub

End Class
