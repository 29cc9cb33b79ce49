' Runs the invoicing screen. On load it overlays the result grids, registers input rules for the
' search and ride fields, and reads configuration texts, flags and permissions into form-level
' fields. It then calls Inicializar to list pending previews and colour the status box by their
' count and age. The later handlers adjust which date controls show and reset the search box;
' double-clicking a preview fills the search controls and calls Pesquisar, as the search button
' does. The permission placeholders in wFtrSelect are replaced during load, before Inicializar
' formats that query.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports System.Security.Cryptography.DES
Imports System.Net.Mail
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports ZXing

Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form


    Private Sub FRMFTRC1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Gives DvwAfaturar and DvwEmail the same position and size as DvwBoletos so the three
            ' grids overlap; the code switches their Visible flags to choose which one shows.
            FDvwLocationSize(DvwAfaturar, DvwBoletos.Location, DvwBoletos.Size)
            FDvwLocationSize(DvwEmail, DvwBoletos.Location, DvwBoletos.Size)

            ' Hands all six grids to the shared helper in one array, so each grid gets the same
            ' mouse handling.
            JalviRenFuncoes.FDvwBotaoDireitoMouse(New DataGridView() {DvwPrevias, DvwFaturas, DvwBoletos, DvwAfaturar, DvwDft, DvwEmail})

            ' Index 0 is contract and index 1 is invoice; the input-rule array in
            ' PesquisarPorCbx_SelectedIndexChanged and the double-click handler's SelectedIndex =
            ' 1 depend on this order.
            Me.PesquisarPorCbx.DataSource = New String() {"Contrato:", "Fatura:"}

            JalviRenFuncoes.FTxtLostFocus(ContratoFaturaTxt)
            JalviRenFuncoes.FTxtGotFocus(PagamentoTxt, "Dt.pagamento,D,N,0,30")

            JalviRenFuncoes.FTxtReadOnly(StatusTxt, True, False, True, True, True)

            JalviRenFuncoes.FTxtGotFocus(CrfVoucherTxt, "Boleto,N,14,0,,TRUE")
            JalviRenFuncoes.FTxtGotFocus(CrfDataTxt, "Data corrida,D,O,180,0")
            JalviRenFuncoes.FTxtGotFocus(CrfInicioTxt, "Horário início,HM")
            JalviRenFuncoes.FTxtGotFocus(CrfTerminoTxt, "Horário término,HM")
            JalviRenFuncoes.FTxtGotFocus(CrfKmTotalTxt, "Km total,N,4,0,,TRUE")
            JalviRenFuncoes.FTxtGotFocus(CrfMatriculaTxt, "Matrícula,T,0,25")
            JalviRenFuncoes.FTxtGotFocus(CrfCcTxt, "c.custo,T,0,25")
            JalviRenFuncoes.FTxtGotFocus(CrfUsuarioTxt, "Usuário,TA,2,60")
            JalviRenFuncoes.FTxtGotFocus(CrfOrigemTxt, "Origem,TE,2,80")
            JalviRenFuncoes.FTxtGotFocus(CrfDestinoTxt, "Destino,TE,2,80")
            JalviRenFuncoes.FTxtGotFocus(CrfExtra1Txt, "Extra1,T,0,100")
            JalviRenFuncoes.FTxtGotFocus(CrfExtra2Txt, "Extra2,T,0,100")

            ' The ride fields are kept in lObjCampos in the order of these Add calls.
            lObjCampos.Add(CrfVoucherTxt)
            lObjCampos.Add(CrfDataTxt)
            lObjCampos.Add(CrfInicioTxt)
            lObjCampos.Add(CrfTerminoTxt)
            lObjCampos.Add(CrfKmTotalTxt)
            lObjCampos.Add(CrfMatriculaTxt)
            lObjCampos.Add(CrfCcTxt)
            lObjCampos.Add(CrfUsuarioTxt)
            lObjCampos.Add(CrfOrigemTxt)
            lObjCampos.Add(CrfDestinoTxt)
            lObjCampos.Add(CrfExtra1Txt)
            lObjCampos.Add(CrfExtra2Txt)

            Me.FaturasChk.Checked = True
            Me.BoletosBancariosChk.Checked = False
            Me.DvwFaturas.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The label starts on the first entry of aDeLbl; DeLbl_DoubleClick switches between
            ' entries 0 and 1.
            Me.DeLbl.Text = aDeLbl(0)

            ' Fixing the minimum size at the starting size stops the form from being shrunk below
            ' its designed layout.
            Me.MinimumSize = Me.Size
            Me.MdiParent = MDIPrincipal

            Me.AcceptButton = Me.PesquisarBtn
            Me.CancelButton = Me.SairBtn

            'Parâmetros a serem informados: empresa default|formato pastas|PathWlsNet

            aFrmLoad = String.Format("{0}|", FFrmLoadWLS(Me, True, True)).Split("|")
            ' A "|" is appended before Split, so the array has at least two parts even when the
            ' loaded text has no separator. For example, "3" becomes "3|" and splits to {"3", ""},
            ' giving company 3 and an empty invoice folder.
            wEmpresaDefault = FInteiro(aFrmLoad(0))

            wPastaFaturas = aFrmLoad(1)
            ' When the connected database name contains "Teste", the "teste/" segment is removed
            ' from the image path, so both databases use the same image location.
            wImgSrc = If(JalviRenSql.Connection.Database.Contains("Teste"), lEmpresaDados(1).ImgSrc.Replace("teste/", ""), lEmpresaDados(1).ImgSrc)

            Me.EmpresaCbx.DataSource = aEmpresa
            ' A zero company from the loaded settings falls back to wpEmpresaDefault; any other
            ' value is used directly as the combo index.
            Me.EmpresaCbx.SelectedIndex = If(wEmpresaDefault = 0, wpEmpresaDefault, wEmpresaDefault)

            Me.DbtSituacaoCbx.DataSource = aDbtSituacao

            ' Permissions are read once here, so a change takes effect only when the form is
            ' opened again.
            PodeLiberarPrevia = FPermitido(29)
            PodeMarcarFaturaComoPrevia = FPermitido(30)
            PodeAdicionarVouchersEmFaturas = FPermitido(62)
            PodeRetirarVouchersDeFaturas = FPermitido(63)
            PodeCancelarFatura = FPermitido(20)

            ParaImprimirBoletosBastaGerarRemessa = FBoolean(FOcrSelect("Para imprimir boletos basta gerar remessa"))
            PodeRetirarCorridaDeFaturaAlterandoContrato = FBoolean(FOcrSelect("FRMFTRC1-permitir retirar corrida de fatura direcionando para outro contrato"))
            GerarEspelhoNf = FBoolean(FOcrSelect("FRMFTRC1-gerar espelho NF"))
            UtilizarSolicitante = FBoolean(FOcrSelect("FRMFTRC1-substituir origem/destino por solicitante"))
            CabecalhoSoNaPrimeiraPagina = FBoolean(FOcrSelect("FRMFTRC1-cabeçalho só na primeira página"))
            OmitirHorarioCorridas = FBoolean(FOcrSelect("FRMFTRC1-omitir horário corridas"))
            ' FStringDefault supplies the literal whenever the configured text comes back empty;
            ' the other text settings below use the same pattern.
            PadraoLinkNfe = FStringDefault(FTexto(FOcrSelect("Padrão link NFe"), 0), "NF São Paulo")
            ConstarPeriodoNaFatura = FBoolean(FOcrSelect("FRMFTRC1-constar período na fatura"))
            ModeloMB = lEmpresaDados(1).NomeFantasia.StartsWith("MB")
            VisualizarVouchersPhp = FStringDefault(FTexto(FOcrSelect("FRMFTRC1-VisualizarVouchersPhp"), 0), "http://www.faturas.example/app/faturav.php")
            DownloadExcelPhp = FStringDefault(FTexto(FOcrSelect("FRMFTRC1-DownloadExcelPhp"), 0), "http://www.faturas.example/app/planilha.php")
            BoletosAFaturarIndependenteDaData = FBoolean(FOcrSelect("FRMFTRC1-boletos a faturar independente da data"))
            DemonstrarAcrescimentosDeducoesNoTotal = FBoolean(FOcrSelect("FRMFTRC1-Demonstrar acréscimos e deduções no total"))
            ' The setting is split on commas, and only the first two parts are used, as corridas
            ' per page and orientation. The default "22,P" gives 22 and "P".
            aLinhasOrientacao = FStringDefault(FTexto(FOcrSelect("FRMFTRC1-dimensões fatura: linhas, orientação, largura, altura"), 0), "22,P").Split(",")
            ' Master turns the barcode font option on whatever the stored setting is.
            UtilizarFonteCiaItft = FBoolean(FOcrSelect("FRMFTRC1-Código de barras com fonte CIAITFT")) Or Master

            cdFilial = FTexto(FOcrSelect("EvraVex/Web Service Faturas/cdFilial"), 0)
            dsSenha = FTexto(FOcrSelect("EvraVex/Web Service Faturas/dsSenha"), 0)
            PodeRegistrarFaturaNaEvraVex = FPermissaoPara("FRMFTRC1-Registrar fatura na EvraVex")
            PodeCancelarFaturaNaEvraVex = FPermissaoPara("FRMFTRC1-Cancelar fatura na EvraVex")
            ' Each placeholder becomes "registrar" or "cancelar" only if the user holds the
            ' matching permission, otherwise empty text. This must run before Inicializar formats
            ' wFtrSelect.
            wFtrSelect = wFtrSelect.Replace("<registrar>", If(PodeRegistrarFaturaNaEvraVex, "registrar", "")).Replace("<cancelar>", If(PodeCancelarFaturaNaEvraVex, "cancelar", ""))
            ' With no configured start date, 31/12/2099 is used, and it reaches the previews query
            ' through FSqlData.
            wFaturamentoWebDe = FStringDefault(FTexto(FOcrSelect("EvraVex/Web Service Faturas/FtrFaturamento inicial"), 0), "31/12/2099")
            wEndpointName = FTexto(FOcrSelect("EvraVex/Web Service Faturas/WsFaturaSoapClient/endpointConfigurationName"), 0)
            wEndpointAddress = FTexto(FOcrSelect("EvraVex/Web Service Faturas/WsFaturaSoapClient/remoteAddress"), 0)

            IncluirNomesDestinatariosNoResumo = FBoolean(FOcrSelect("FRMFTRC1-incluir nomes destinatários no resumo"))
            IncluirEmailsDestinatariosNoResumo = FBoolean(FOcrSelect("FRMFTRC1-incluir e-mails destinatários no resumo"))
            AssuntoEnvioFatura = FTexto(FOcrSelect("FRMFTRC1-Assunto envio fatura"), 0)
            TextoEnvioFatura = FTexto(FOcrSelect("FRMFTRC1-Texto envio fatura"), 0)
            TextoEnvioFaturaConveniada = FTexto(FOcrSelect("FRMFTRC1-Texto envio fatura conveniada"), 0)
            AssinaturaEnvioFatura = FTexto(FOcrSelect("FRMFTRC1-Assinatura envio fatura"), 0)
            UtilizarEmailPrincipalParaEnvioDeFaturas = FBoolean(FOcrSelect("FRMFTRC1-Utilizar e-mail principal para envio de faturas"))
            wReplyToEmailFaturas = FTexto(FOcrSelect("FRMFTRC1-ReplyTo email faturas"), 0)
            PodeEnviarEmailFaturas = FPermissaoPara("FRMFTRC1-Enviar e-mail faturas")

            ' E-mail sending always starts unchecked and can be ticked only with the permission.
            ' The pending box appears when either register or cancel permission is held.
            Me.EnviarEmailChk.Checked = False
            Me.EnviarEmailChk.Enabled = PodeEnviarEmailFaturas
            PendentesChk.Visible = PodeRegistrarFaturaNaEvraVex Or PodeCancelarFaturaNaEvraVex

            wCorridasPorPagina = aLinhasOrientacao(0)
            wOrientacao = aLinhasOrientacao(1)

            Inicializar()

            Me.AtePkr.Visible = False
            Me.DePkr.Value = Today.Date
            FPkrUltimoDiaUtil(Me.DePkr)

            ' Runs only for Master and only after a Yes answer. Template 0 is formatted with a
            ' newline into slot 1, and printing happens only if the grid fill succeeds.
            If Master AndAlso JalviRenFuncoes.FYesNo("Quer gerar relatório de corridas?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                aRelacaoBoletos(1) = String.Format(Me.aRelacaoBoletos(0), vbNewLine)
                If FDvwFill(Me, DvwPrevias, aRelacaoBoletos) Then
                    FDvwImpressao(Me, DvwPrevias, aRelacaoBoletos, New String() {}, 1024, 0, "R", False)
                End If
            End If

        Catch ex As Exception
            ' An exception stops the rest of the load, so flags and settings after the failing
            ' step keep their earlier values.
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try

    End Sub


    ''' <summary>
    ''' Hides every result grid and the boleto panel, clears the status box, then reloads the list
    ''' of invoices still marked as preview.
    ''' </summary>
    Private Sub Inicializar()

        Try

            Me.MarcarLiberarPreviaBtn.Text = cMarcarLiberarPrevia
            Me.MarcarLiberarPreviaBtn.Enabled = False
            Me.DvwFaturas.Visible = False
            Me.DvwBoletos.Visible = False
            Me.DvwAfaturar.Visible = False
            Me.BoletoPnl.Visible = False
            JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, "", SystemColors.Window, True)
            Me.ImprimirGerarPdfBtn.Enabled = False

            ' Sorting by preview generation date, falling back to faturamento when that is null,
            ' places the oldest pending preview in row 0.
            wWhere = "FtrPrevia=1"
            wOrderBy = "isnull(FtrPreviaGeradaEm, FtrFaturamento), FtrFatura"
            ' {0} is a newline, {1} the web start date, {2} the filter and {3} the sort order.
            wSelect = String.Format(wFtrSelect, vbNewLine, Funções.FSqlData(wFaturamentoWebDe, ","), wWhere, wOrderBy)

            ' The web register and cancel columns are hidden only when the fill succeeds.
            If FDvwFill(DvwPrevias, wSelect, wFtrStyle, "", "", True) Then
                Me.DvwPrevias.Columns("reg web").Visible = False
                Me.DvwPrevias.Columns("canc web").Visible = False
            End If
            ' The count is read even if the fill failed, so a failed fill is reported as no
            ' previews.
            Me.wQtPrevias = Me.DvwPrevias.RowCount

            If Me.wQtPrevias = 0 Then
                JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, "Não há prévias a serem liberadas", Color.LightGreen, True)
            Else
                ' Row 0 is taken as the oldest pending preview, from the sort order above.
                Me.wPreviaMaisAntiga = CType(DvwPrevias.Item("faturamento", 0).Value, Date)
                ' A count of 1 reads "Existe 1 prévia aguardando liberação" and 3 reads "Existem 3
                ' prévias …". The box is yellow when the oldest is at most 5 days old and tomato
                ' otherwise, so 6 days shows tomato.
                JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, String.Format("Existe{0} {1} prévia{2} aguardando liberação", If(wQtPrevias = 1, "", "m"), wQtPrevias, If(wQtPrevias = 1, "", "s")), If(Today.Date.Subtract(Me.wPreviaMaisAntiga).Days <= 5, Color.Yellow, Color.Tomato), True)
            End If
            Me.ContratoFaturaTxt.Focus()

        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try

    End Sub


    Private Sub DvwPrevias_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwPrevias.CellDoubleClick

        Try

            ' Header double-clicks give row -1 and are ignored.
            If e.RowIndex >= 0 Then
                ' Changing the mode here fires PesquisarPorCbx_SelectedIndexChanged, which clears
                ' the search box, so the invoice number must be written after this line.
                Me.PesquisarPorCbx.SelectedIndex = 1
                ' The row's company value is used directly as the combo index.
                Me.EmpresaCbx.SelectedIndex = FInteiro(Me.DvwPrevias("empresa", e.RowIndex).Value)
                Me.ContratoFaturaTxt.Text = FInteiro(Me.DvwPrevias("fatura", e.RowIndex).Value)
                Me.SomentePreviasChk.Checked = FBoolean(Me.DvwPrevias("prévia", e.RowIndex).Value)
                Pesquisar()
            End If

        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try

    End Sub

    ''' <summary>
    ''' Checking the box hides the whole date range. Unchecking shows the label, the start picker
    ''' and AteLbl again, but AtePkr stays hidden until AteLbl is clicked.
    ''' </summary>
    Private Sub PendentesChk_CheckedChanged(sender As Object, e As EventArgs) Handles PendentesChk.CheckedChanged

        ContratoFaturaTxt.Text = ""

        If DeLbl.Visible Then
            If PendentesChk.Checked Then
                DeLbl.Visible = False
                DePkr.Visible = False
                AteLbl.Visible = False
                AtePkr.Visible = False
            End If
        End If

        If Not DeLbl.Visible Then
            If Not PendentesChk.Checked Then
                DeLbl.Visible = True
                DePkr.Visible = True
                AteLbl.Visible = True
            End If
        End If

    End Sub

    Private Sub DbtSituacaoCbx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbtSituacaoCbx.SelectedIndexChanged
        ' The date controls show only for Todas or Pago. The combo index is cast to the enum, so
        ' the list order in aDbtSituacao must match the enum values.
        Me.DeLbl.Visible = {Publico.EDbtSituacao.Todas, Publico.EDbtSituacao.Pago}.Contains(CType(Me.DbtSituacaoCbx.SelectedIndex, Publico.EDbtSituacao))
        Me.DePkr.Visible = {Publico.EDbtSituacao.Todas, Publico.EDbtSituacao.Pago}.Contains(CType(Me.DbtSituacaoCbx.SelectedIndex, Publico.EDbtSituacao))
        Me.AteLbl.Visible = {Publico.EDbtSituacao.Todas, Publico.EDbtSituacao.Pago}.Contains(CType(Me.DbtSituacaoCbx.SelectedIndex, Publico.EDbtSituacao))
        Me.AtePkr.Visible = {Publico.EDbtSituacao.Todas, Publico.EDbtSituacao.Pago}.Contains(CType(Me.DbtSituacaoCbx.SelectedIndex, Publico.EDbtSituacao))
    End Sub

    Private Sub PesquisarPorCbx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PesquisarPorCbx.SelectedIndexChanged
        ' The search mode index selects the input rule for the search box, then the box is cleared
        ' and focused for the new mode.
        JalviRenFuncoes.FTxtGotFocus(ContratoFaturaTxt, New String() {"Contrato,N,6,0,,TRUE|OK", "Fatura,N,6,0,,FALSE|OK"}(Me.PesquisarPorCbx.SelectedIndex))
        Me.ContratoFaturaTxt.Text = ""
        Me.ContratoFaturaTxt.Focus()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler. It hides any results
    ''' left from the previous company.
    ''' </summary>
    Private Sub EmpresaCbx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DvwFaturas.Visible = False
        Me.DvwBoletos.Visible = False
        Me.DvwAfaturar.Visible = False
        Me.BoletoPnl.Visible = False
        JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, "", SystemColors.Window, True)
        Me.ImprimirGerarPdfBtn.Enabled = False
    End Sub

    ''' <summary>
    ''' Each click shows or hides the start date picker.
    ''' </summary>
    Private Sub DeLbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeLbl.Click
        Me.DePkr.Visible = Not Me.DePkr.Visible
    End Sub

    Private Sub DeLbl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeLbl.DoubleClick
        ' Switches the label between the first two texts in aDeLbl.
        Me.DeLbl.Text = If(Me.DeLbl.Text = aDeLbl(0), aDeLbl(1), aDeLbl(0))
    End Sub

    ''' <summary>
    ''' Each click shows or hides the end date picker, which is otherwise hidden at load.
    ''' </summary>
    Private Sub AteLbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AteLbl.Click
        Me.AtePkr.Visible = Not Me.AtePkr.Visible
    End Sub

    ''' <summary>
    ''' Enter also reaches this handler, because PesquisarBtn is the form's AcceptButton.
    ''' </summary>
    Private Sub PesquisarBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub

End Class
