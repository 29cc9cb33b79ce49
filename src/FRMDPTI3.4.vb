' Displays and edits one ride record and its boleto image. Pesquisar asks for a QRU, reads it into
' the shared cCRF and runs ImportarEvraVex when it is not found. ExibirDadosDaCorrida copies cCRF
' into the controls and decides which fields, buttons and status colours apply from the ride,
' contract (cCldAtual), driver (cMTR) and depositor (cCldDepositante). The picture-box handlers
' rotate the image, crop it with two clicks and save it to wArquivoLocal. NovoContratoValido
' checks a typed contract and shows or hides the optional fields that contract uses.
Imports System.Drawing.Imaging

Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from cCRF. When the record was read (StatusLeitura 1), every field is filled
    ''' and the form decides whether the situation can change and saving is allowed. Otherwise only
    ''' the conveniada checkbox is re-evaluated. The field rules and button states below are
    ''' reassigned in both cases.
    ''' </summary>
    Private Sub ExibirDadosDaCorrida(Optional wAcao As Object = EAcao.Habilitar)
        ' Stays empty unless the depositor mismatch below is found; it is passed to
        ' FSemErrosAlertas at the end.
        Dim EspacoAgrupado As String = ""
        Try
            ' Applies the requested access first, so the branches below can narrow it to
            ' read-only.
            HabilitarDesabilitarTxt(wAcao, False)
            CrfPrestadorTxt.Text = FInteiroMask(cCRF.Prestador, 0, True)
            CrfTipoQruTxt.Text = FInteiroMask(cCRF.TipoQru, 0, True)
            CrfQruTxt.Text = FInteiroMask(cCRF.Qru, 0, True)
            ' Reloaded for every display; NovoContratoValido compares a newly typed contract
            ' against cCldAtual.
            cMTR = New MTR(cCRF.Unidade)
            cCldAtual = New CLD(cCRF.Contrato)
            VoucherFisicoTxt.Visible = cCldAtual.VoucherFisico
            If cCRF.StatusLeitura = 1 Then
                CrfContratoTxt.Text = cCRF.Contrato
                CrfVoucherTxt.Text = FInteiroMask(cCRF.Voucher, 0, True)
                ' When the masked voucher comes out empty, the QRU text is shown in its place.
                If CrfVoucherTxt.Text = "" Then CrfVoucherTxt.Text = CrfQruTxt.Text
                CrfVrCorridaTxt.Text = cCRF.VrCorrida
                CrfPrefixoTxt.Text = cCRF.Prefixo
                CrfDepositoTxt.Text = FInteiroMask(cCRF.Deposito, 0, True)
                CrfFaturaTxt.Text = FInteiroMask(cCRF.Fatura, 0, True)
                CrfDataTxt.Text = cCRF.Data.ToShortDateString
                CrfInicioTxt.Text = cCRF.Inicio
                CrfTerminoTxt.Text = cCRF.Termino
                CrfKmTotalTxt.Text = FInteiroMask(cCRF.KmTotal, 0, True)
                CrfMatriculaTxt.Text = cCRF.Matricula
                CrfCcTxt.Text = cCRF.Cc
                CrfUsuarioTxt.Text = cCRF.Usuario
                CrfOrigemTxt.Text = cCRF.Origem
                CrfDestinoTxt.Text = cCRF.Destino
                CrfExtra1Txt.Text = cCRF.Extra1
                CrfExtra2Txt.Text = cCRF.Extra2
                CrfFormaPagtoCbx.SelectedIndex = cCRF.FormaPagto
                CrfSituacaoTxt.Text = aCrfSituacao(cCRF.Situacao)
                ' Editing is allowed only when all five conditions hold: situation at least
                ' Confirmada, Deposito equal to 0 or 999999999, contract active, payment form in
                ' lFormaPagtoPermitidas, and a conveniada depositor or a driver that was read. VB
                ' And/Or evaluate every operand, so cMTR.StatusLeitura is read even for
                ' conveniadas. For example, a confirmed ride with Deposito 0 and a non-conveniada
                ' depositor whose driver was not found falls to the yellow read-only branch.
                If cCRF.Situacao >= ECrfSituacao.Confirmada And {0, 999999999}.Contains(cCRF.Deposito) And cCldAtual.Situacao = ECldSituacao.Ativa And lFormaPagtoPermitidas.Contains(cCRF.FormaPagto) And (cCRF.TpDepositante = ECrfTpDepositante.Conveniada Or cMTR.StatusLeitura = EStatusLeitura.LeituraOK) Then 'Libera alteração da CrfSituacao
                    FTxtTextoCor(CrfSituacaoTxt, CrfSituacaoTxt.Text, SystemColors.Window, True)
                    ' The recorded conveniada differs from the one chosen in cCldDepositante, so
                    ' the whole form, the depositor fields and saving are locked and both contract
                    ' numbers are reported.
                    If cCRF.TpDepositante = ECrfTpDepositante.Conveniada And cCRF.Depositante <> cCldDepositante.Contrato Then
                        EspacoAgrupado = String.Format("{0}{1}Conveniada informada: {2}{3}Conveniada que atendeu: {4}", L, L, cCldDepositante.Contrato, L, cCRF.Depositante)
                        HabilitarDesabilitarTxt(EAcao.SomenteLeitura, False)
                        TpDepositanteCbx.Enabled = False
                        FTxtReadOnly(DepositanteTxt, True, False, True, True, True)
                        GravarBtn.Enabled = False
                        Me.AcceptButton = Nothing
                    Else
                        HabilitarDesabilitarTxt(EAcao.Habilitar, False)
                        GravarBtn.Enabled = True
                        Me.AcceptButton = GravarBtn
                    End If
                Else
                    FTxtTextoCor(CrfSituacaoTxt, CrfSituacaoTxt.Text, Color.Yellow, True)
                    HabilitarDesabilitarTxt(EAcao.SomenteLeitura, False)
                    GravarBtn.Enabled = False
                    Me.AcceptButton = Nothing
                End If
                ' A ride whose unit has no driver record gets its prefix highlighted in tomato.
                If cMTR.StatusLeitura = 0 Then
                    FTxtTextoCor(CrfPrefixoTxt, CrfPrefixoTxt.Text, Color.Tomato, True)
                End If
                ' Runs for its side effects: it colours the contract field and adapts the optional
                ' fields to the contract.
                NovoContratoValido()
            Else
                ' The checkbox can only be enabled if it is visible, the depositor is valid and
                ' the depositor type index is 2.
                GerarCorridaConveniadaChk.Enabled = GerarCorridaConveniadaChk.Visible And DepositanteValido() And TpDepositanteCbx.SelectedIndex = 2
            End If

            ' These validation descriptors are set again on every display. The date rule takes its
            ' limit from PrazoMaximoCorridasConveniadas.
            FTxtGotFocus(CrfContratoTxt, "Contrato,I,1,999999")
            FTxtGotFocus(CrfVrCorridaTxt, "Valor,N,6,2,,FALSE")
            FTxtGotFocus(CrfDataTxt, String.Format("Data,D,O,{0},0", PrazoMaximoCorridasConveniadas))
            FTxtGotFocus(CrfInicioTxt, "Início,HM")
            FTxtGotFocus(CrfTerminoTxt, "Término,HM")
            FTxtGotFocus(CrfKmTotalTxt, "Km,I,0,9999")
            FTxtGotFocus(CrfUsuarioTxt, "Usuário,TA,2,60")
            FTxtGotFocus(CrfOrigemTxt, "Origem,TE,2,80")
            FTxtGotFocus(CrfDestinoTxt, "Destino,TE,2,80")

            ' Changing the payment form requires the permission, a transbordo ride and a deposit
            ' number above zero.
            AlterarFormaPagtoBtn.Enabled = PodeAlterarFormaDePagamento And cCRF.FormaPagto = ECrfFormaPagto.Transbordo And cCRF.Deposito > 0
            ' E-mail depends on saving already being enabled, the ride being read, Deposito being
            ' 0 or 999999999 and no invoice above zero.
            EmailBtn.Enabled = GravarBtn.Enabled And cCRF.StatusLeitura = EStatusLeitura.LeituraOK And {0, 999999999}.Contains(cCRF.Deposito) And cCRF.Fatura <= 0
            PesquisarBtn.Enabled = True
            FSemErrosAlertas(EspacoAgrupado, "")
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub AjustarCamposConformeContrato(ByRef cCldAtual As CLD)
    End Sub

    ''' <summary>
    ''' Rotates the shown image 90 degrees clockwise, then saves it.
    ''' </summary>
    Private Sub GirarBtn_Click(sender As System.Object, e As System.EventArgs) Handles GirarBtn.Click
        SalvarImagem(EOperacao.GirarSalvar)
    End Sub

    Private Sub SalvarBtn_Click(sender As System.Object, e As System.EventArgs) Handles SalvarBtn.Click
        SalvarImagem(EOperacao.ApenasSalvar)
    End Sub

    ''' <summary>
    ''' The optional rotation acts on the image object in place. A reference to it is kept in
    ''' wBitMap before the box is reloaded, because Load replaces BoletoPbx.Image. The kept bitmap
    ''' is then written to wArquivoLocal and shown again from the file for the current grid row.
    ''' </summary>
    Private Sub SalvarImagem(wOperacao As EOperacao)
        Try
            If wOperacao = EOperacao.GirarSalvar Then BoletoPbx.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
            wBitMap = BoletoPbx.Image
            ' Reloading the box releases the local file; a logo host that fails does not stop the save.
            Try : BoletoPbx.Load("http://www.imagens.example/logo.png") : Catch : End Try
            wBitMap.Save(wArquivoLocal)
            ' Redisplays the saved file for iRowIndexImagemExibida, the row Pesquisar filled.
            ExibirImagem("arquivo", iRowIndexImagemExibida)
            FTxtTextoCor(StatusTxt, "Imagem salva com sucesso", Color.LightGreen, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Two-click crop. The first click stores the top-left corner. The second click, if it is below
    ''' and to the right, becomes the bottom-right corner and the image is cut. Point (0,0) means
    ''' "unset", so a click exactly at the origin is not remembered as a corner.
    ''' </summary>
    Private Sub BoletoPbx_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If wPointTopLeft = New Point() Then
                wPointTopLeft = e.Location
                wPointBottomRight = New Point()
            Else
                ' A repeated click on the same point is ignored, which avoids a zero-size
                ' rectangle.
                If e.Location = wPointTopLeft Then Exit Sub
                If wPointBottomRight = New Point() Then
                    ' A second click above or to the left discards the selection; the next click
                    ' starts over.
                    If e.Location.X < wPointTopLeft.X Or e.Location.Y < wPointTopLeft.Y Then
                        wPointTopLeft = New Point()
                    Else
                        wPointBottomRight = e.Location
                        ' Converts box coordinates to image pixels by each axis's ratio, so the
                        ' image is taken as stretched over the whole box. For example, with a
                        ' 400x300 box and a 1600x1200 image, clicks at (100,50) and (300,250)
                        ' become (400,200) and (1200,1000), giving an 800x800 crop.
                        wPointTopLeft.X = BoletoPbx.Image.Width * (wPointTopLeft.X / BoletoPbx.Size.Width)
                        wPointTopLeft.Y = BoletoPbx.Image.Height * (wPointTopLeft.Y / BoletoPbx.Size.Height)
                        wPointBottomRight.X = BoletoPbx.Image.Width * (wPointBottomRight.X / BoletoPbx.Size.Width)
                        wPointBottomRight.Y = BoletoPbx.Image.Height * (wPointBottomRight.Y / BoletoPbx.Size.Height)

                        wSize = New Size(wPointBottomRight.X - wPointTopLeft.X, wPointBottomRight.Y - wPointTopLeft.Y)
                        wBitMap = BoletoPbx.Image
                        ' Clone copies only the selected rectangle, keeping the pixel format; that
                        ' copy replaces the shown image.
                        wBitMap = wBitMap.Clone(New Rectangle(wPointTopLeft, wSize), wBitMap.PixelFormat)
                        BoletoPbx.Image = wBitMap
                        ' After a crop only saving is offered, not rotation.
                        GirarBtn.Visible = False
                        SalvarBtn.Visible = True
                        wPointTopLeft = New Point()
                        wPointBottomRight = New Point()
                        ' Detached so that later clicks do not start another crop on the cropped
                        ' image.
                        RemoveHandler BoletoPbx.MouseClick, AddressOf BoletoPbx_MouseClick
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub

    ''' <summary>
    ''' Each guard below leaves silently through Exit Try: empty grid, several selected rows, or no
    ''' valid current cell. A row with a url or local value marks an image import.
    ''' </summary>
    Private Sub Pesquisar()
        Dim wCurrentCell As DataGridViewCell = DvwCorridas.CurrentCell
        Try
            If DvwCorridas.Rows.Count = 0 Then Exit Try
            If DvwCorridas.SelectedRows.Count > 1 Then Exit Try
            If wCurrentCell Is Nothing Then Exit Try
            If wCurrentCell.RowIndex < 0 Then Exit Try
            Dim wImportarDoEvraVex As Boolean = FTexto(DvwCorridas("url", wCurrentCell.RowIndex).Value, 0) <> "" Or FTexto(DvwCorridas("local", wCurrentCell.RowIndex).Value, 0) <> ""
            ' When a depositor can be indicated, the search requires its type, a read driver or
            ' contract, and, if shown, a chosen profile.
            If PermitirIndicarDepositante Then
                If TpDepositanteCbx.SelectedIndex = 0 Then
                    FMsg("Indique o favorecido do depósito", MessageBoxIcon.Exclamation)
                    Exit Try
                ElseIf cMtrDepositante.StatusLeitura = 0 And cCldDepositante.StatusLeitura = 0 Then
                    FMsg("Indique o favorecido do depósito", MessageBoxIcon.Exclamation)
                    Exit Try
                ElseIf ExibirEscolhaDoMotoristaEntreAnteciparOuDepositar Then
                    If PerfilCbx.SelectedIndex = 0 Then
                        FMsg("Indicar: antecipar, depositar ou conveniada", MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                End If
            End If

            ' The portal flag and transbordo name are cleared on every search so an earlier search
            ' cannot carry them over.
            PesquisarNoPortal = False
            wNomeFantasiaTransbordo = ""
            If wImportarDoEvraVex And BoletoPbx.Visible = False Then Exit Try
            ' The loop asks again whenever a parsed QRU is still not read after the import
            ' attempt. Every other path leaves through Exit Do or Exit Try.
            Do
                ' Input is upper-cased and split on spaces: "4567" reads, "4567/R" reimports, "ABC
                ' 4567" uses a transbordo sigla, and "ABC 4567 P" also searches the portal.
                ' Cancelling returns an empty string, which splits to one empty entry.
                Dim wEntrada = InputBox("QRU, QRU SIGLA ou QRU/R para reimportar", wpProjeto).ToUpper.Split(" "c)
                Dim wReImportar As Boolean = wEntrada(0).ToUpper.EndsWith("/R")
                If wEntrada.Count = 1 Then
                    If wEntrada(0) = "" Then
                        ' For a row that is not an image import, an empty entry also hides the
                        ' grid.
                        If wImportarDoEvraVex = False Then
                            DvwCorridas.Visible = False
                        End If
                        Exit Try
                    ElseIf wReImportar Then
                        wEntrada = {wEntrada(0).Split("/"c)(0)}
                    End If
                    ' A non-numeric QRU ends the loop and leads to the "QRU inexistente" handling
                    ' below.
                    If Not UInteger.TryParse(wEntrada(0), wQru) Then Exit Do
                    wDsTransbordo = ""
                    wPrestador = 1
                    wTipoQru = wTipoQruPadrao
                    ' With /R the record is not read by its key, so the import below runs whenever
                    ' the blank record's StatusLeitura is 0.
                    If wReImportar Then 'Força nova leitura no banco de dados, independente se ja foi importada ou não.
                        cCRF = New CRF()
                    End If
                    If Not wReImportar Then cCRF = New CRF(wPrestador, wTipoQru, wQru) 'Tenta importar somente se ainda não foi importada.
                    If cCRF.StatusLeitura = 0 Then
                        ImportarEvraVex(wDsTransbordo, wPrestador, wTipoQru, wQru, False, wNomeFantasiaTransbordo)
                    End If
                ElseIf wEntrada.Count >= 2 And PermitirImportarDoEvraVex Then
                    If wEntrada.Count >= 3 Then If wEntrada(2).ToUpper = "P" Then PesquisarNoPortal = True
                    wDsTransbordo = wEntrada(0)
                    wPrestador = 1
                    ' The sigla is resolved through TB_CLD.CldIdTransbordo, and FSqlStr quotes it.
                    ' A result of 0 means no contract carries that sigla.
                    wTipoQru = FInteiro(FSqlExecuteScalar(String.Format("select top 1 CldIdTransbordo from TB_CLD where CldDsTransbordo={0}", FSqlStr(wDsTransbordo, True, ""))))
                    If wTipoQru = 0 Then FMsg("Sigla de transbordo não atribuída à nenhum contrato", MessageBoxIcon.Exclamation) : Exit Do
                    If Not UInteger.TryParse(wEntrada(1), wQru) Then Exit Do
                    If PesquisarNoPortal Then
                        wNomeFantasiaTransbordo = FTexto(FSqlExecuteScalar(String.Format("select top 1 CldNomeFantasiaTransbordo from TB_CLD where CldDsTransbordo={0}", FSqlStr(wDsTransbordo, True, ""))), 0)
                        If wNomeFantasiaTransbordo = "" Then FMsg("O nome desta conveniada não está configurado para pesquisa no portal", MessageBoxIcon.Exclamation) : Exit Do
                    End If

                    cCRF = New CRF(wPrestador, wTipoQru, wQru) 'Tenta importar porque ainda não foi.
                    If cCRF.StatusLeitura = 0 Then
                        ImportarEvraVex(wDsTransbordo, wPrestador, wTipoQru, wQru, PesquisarNoPortal, wNomeFantasiaTransbordo)
                    End If
                Else
                    Exit Do
                End If

                ' The grid is created only on the first success. Its new row index is kept in
                ' iRowIndexImagemExibida, which SalvarImagem reuses.
                If cCRF.StatusLeitura = EStatusLeitura.LeituraOK Then
                    If Not DvwCorridas.Visible Then
                        Funções.FDvwCreate(DvwCorridas, aDvwCorridas, True, cUpLoadDeImagens)
                        iRowIndexImagemExibida = DvwCorridas.Rows.Add
                    End If
                    DvwCorridas("prest", iRowIndexImagemExibida).Value = cCRF.Prestador
                    DvwCorridas("tipo qru", iRowIndexImagemExibida).Value = cCRF.TipoQru
                    DvwCorridas("qru", iRowIndexImagemExibida).Value = cCRF.Qru
                    ExibirImagem("arquivo", iRowIndexImagemExibida)
                    Exit Do
                End If
            Loop

            ' Reached after Exit Do. Manual inclusion is offered only for prestador 1, the default
            ' QRU type and users allowed to create their own rides, with "No" as the default
            ' answer.
            If cCRF.StatusLeitura <> EStatusLeitura.LeituraOK Then
                FMsg("QRU inexistente", MessageBoxIcon.Exclamation)
                If wPrestador = 1 And wTipoQru = wTipoQruPadrao And PodeGerarCorridasProprias Then
                    If FYesNo("Quer incluir esta corrida manualmente?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        ' cCRF is unread here, so this runs the unread branch and resets the
                        ' rules; the key fields are then filled from the search.
                        ExibirDadosDaCorrida(EAcao.Habilitar)
                        CrfPrestadorTxt.Text = 1
                        CrfTipoQruTxt.Text = wTipoQru
                        CrfQruTxt.Text = wQru
                        HabilitarDesabilitarTxt(EAcao.Habilitar, True)
                        GravarBtn.Enabled = True
                        Me.AcceptButton = GravarBtn
                    End If
                End If
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checking the box takes the third-party prefix from a "[prefixo=" marker in the depositor's
    ''' Obs, matched case-insensitively. Val reads the leading digits after it, so "...
    ''' [PREFIXO=123]" gives 123. With no marker the value stays 0, and the prefix is then chosen by
    ''' region.
    ''' </summary>
    Private Sub GerarCorridaConveniadaChk_CheckedChanged(sender As Object, e As EventArgs) Handles GerarCorridaConveniadaChk.CheckedChanged
        'Indicou que é corrida de conveniada sem solicitação
        Try
            If GerarCorridaConveniadaChk.Checked Then
                PrefixoDeTerceiros = 0
                If cCldDepositante.Obs.ToLower.Contains("[prefixo=") Then PrefixoDeTerceiros = Val(cCldDepositante.Obs.Substring(cCldDepositante.Obs.ToLower.IndexOf("[prefixo=") + "[prefixo=".Length))
                ' A prefix outside the two configured values disables saving and returns early,
                ' which skips the final line that sets GravarBtn.
                If Not {PrefixoDeTerceirosNaRegiao, PrefixoDeTerceirosForaDaRegiao, 0}.Contains(PrefixoDeTerceiros) Then
                    FMsg(String.Format("Prefixo na OBS da conveniada não permitido: {0}", PrefixoDeTerceiros), MessageBoxIcon.Exclamation)
                    GravarBtn.Enabled = False
                    Exit Sub
                ElseIf PrefixoDeTerceiros = 0 Then
                    ' No transbordo id, or a depositor state different from cEPR.Estado, selects
                    ' the out-of-region prefix.
                    PrefixoDeTerceiros = If(cCldDepositante.IdTransbordo = 0 Or cCldDepositante.Estado <> cEPR.Estado, PrefixoDeTerceirosForaDaRegiao, PrefixoDeTerceirosNaRegiao)
                End If
                HabilitarDesabilitarTxt(EAcao.Habilitar, False)
                CrfPrestadorTxt.Text = cCldDepositante.Contrato
                CrfTipoQruTxt.Text = 1
                ' The "#000" format pads to three digits, so 7 is shown as "007".
                CrfPrefixoTxt.Text = Format(PrefixoDeTerceiros, "#000")
                CrfFormaPagtoCbx.SelectedIndex = ECrfFormaPagto.EnviarBoleto
                FTxtReadOnly({CrfDataTxt, CrfInicioTxt, CrfTerminoTxt, CrfKmTotalTxt}, False, True, True, True, True)
                FTxtGotFocus(CrfDataTxt, String.Format("Data,D,O,{0},0", PrazoMaximoCorridasConveniadas))
                FTxtGotFocus(CrfInicioTxt, "Início,HM")
                FTxtGotFocus(CrfTerminoTxt, "Término,HM")
                FTxtGotFocus(CrfKmTotalTxt, "Km,I,0,9999")
                ' The driver is reset to a blank MTR for a third-party ride.
                cMTR = New MTR()
            End If
            ' Unchecking the box disables saving; checking it enables saving.
            GravarBtn.Enabled = GerarCorridaConveniadaChk.Checked
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets ImportarEstasQrus and ImportarComEstesParametros before the import form is opened. For
    ''' example, sigla ABC, QRU 4567 and no portal give "ABC4567" and "False|ABC|"; with the portal
    ''' the first becomes just "4567". The wait cursor or state is shown before the form opens and
    ''' the default is restored after it.
    ''' </summary>
    Private Sub ImportarEvraVex(ByVal wDsTransbordo As String, ByVal wPrestador As Integer, ByVal wTipoQru As Short, ByVal wQru As Integer, ByVal PesquisarNoPortal As Boolean, ByVal wNomeFantasiaTransbordo As String)
        Try
            ImportarEstasQrus = String.Format("{0}{1}", If(PesquisarNoPortal, "", wDsTransbordo), wQru)
            ImportarComEstesParametros = String.Format("{0}|{1}|{2}", PesquisarNoPortal, wDsTransbordo, wNomeFantasiaTransbordo)
            FFrmWait(Me)
            ' Opened as the menu opens it, a child of the main window before it shows: under Mono a form made a child in
            ' its own Load loads again, and FRMCRFI2 closing itself there took the main window down.
            MDIPrincipal.AbrirForm(MDIPrincipal, "TSMCRFI2")
            FFrmDefault(Me, False)
            cCRF = New CRF(wPrestador, wTipoQru, wQru) 'Atualizar para verificar se a importação foi executada pelo APP
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub CrfContratoTxt_LostFocus(sender As Object, e As EventArgs) Handles CrfContratoTxt.LostFocus
        NovoContratoValido()
    End Sub

    ''' <summary>
    ''' Returns True only when the typed contract passes field validation, is read, belongs to the
    ''' same group as a current contract (when it differs from one) and is active. An exception
    ''' leaves the result False. Whatever the outcome, both contract fields end up coloured.
    ''' </summary>
    Private Function NovoContratoValido() As Boolean
        NovoContratoValido = False
        Try
            CldNomeTxt.Text = ""
            If FTxtCorretos({CrfContratoTxt}, True) Then
                cCldNovo = New CLD(CrfContratoTxt.Text)
                ' StatusLeitura is tested as a Boolean, so any nonzero value counts as read.
                If cCldNovo.StatusLeitura Then
                    CldNomeTxt.Text = If(cCldNovo.NomeFantasia = "", cCldNovo.Nome, cCldNovo.NomeFantasia)

                    CrfVoucherLbl.Visible = cCldNovo.Voucher <> ECldVoucher.NaoExigir
                    CrfVoucherTxt.Visible = cCldNovo.Voucher <> ECldVoucher.NaoExigir
                    ' The minimum voucher value is 1 when the contract requires a voucher and 0
                    ' otherwise; the other optional fields follow the same pattern.
                    FTxtGotFocus(CrfVoucherTxt, String.Format("Voucher,I,{0},99999999999999", If(cCldNovo.Voucher = ECldVoucher.Obrigatorio, "1", "0")))

                    CrfMatriculaLbl.Visible = cCldNovo.Matricula <> ECldCampos.NaoExibir
                    CrfMatriculaTxt.Visible = cCldNovo.Matricula <> ECldCampos.NaoExibir
                    FTxtGotFocus(CrfMatriculaTxt, String.Format("Matrícula,T,{0},25", If(cCldNovo.Matricula = ECldCampos.Obrigatório, "1", "0")))

                    CrfCcLbl.Visible = cCldNovo.CcTitulo <> ""
                    CrfCcTxt.Visible = cCldNovo.CcTitulo <> ""
                    FTxtGotFocus(CrfCcTxt, String.Format("CC,T,{0},25", If(cCldNovo.CcObrigatorio, "1", "0")))

                    ' The shared Extra label follows only Extra1's title.
                    CrfExtraLbl.Visible = cCldNovo.Extra1Titulo <> ""
                    CrfExtra1Txt.Visible = cCldNovo.Extra1Titulo <> ""
                    FTxtGotFocus(CrfExtra1Txt, String.Format("Extra 1,T,{0},100", If(cCldNovo.Extra1Obrigatorio, "1", "0")))

                    CrfExtra2Txt.Visible = cCldNovo.Extra2Titulo <> ""
                    FTxtGotFocus(CrfExtra2Txt, String.Format("Extra 2,T,{0},100", If(cCldNovo.Extra2Obrigatorio, "1", "0")))

                    ' The group check applies only when a current contract exists (Contrato > 0)
                    ' and the contract is being changed. Both sides are compared through
                    ' FInteiroDefault, with each contract's own number as the second argument.
                    If cCldAtual.Contrato > 0 And cCldNovo.Contrato <> cCldAtual.Contrato Then
                        If FInteiroDefault(cCldNovo.Grupo, cCldNovo.Contrato) <> FInteiroDefault(cCldAtual.Grupo, cCldAtual.Contrato) Then GoTo CorridaInvalida 'Permite troca somente se pertencerem ao mesmo grupo
                    End If
                    If cCldNovo.Situacao <> ECldSituacao.Ativa Then GoTo CorridaInvalida
                    NovoContratoValido = True
                End If
            End If
        Catch ex As Exception
        End Try
' Reached both through GoTo and by normal flow, so the yellow or window colour is always applied.
CorridaInvalida:
        FTxtTextoCor(CrfContratoTxt, CrfContratoTxt.Text, If(NovoContratoValido, SystemColors.Window, Color.Yellow), True)
        FTxtTextoCor(CldNomeTxt, CldNomeTxt.Text, If(NovoContratoValido, SystemColors.Window, Color.Yellow), True)
    End Function

End Class
