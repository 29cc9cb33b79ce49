' Lists open driver debits and turns them into an HTML file of bank slips. That file is then
' opened locally or sent by e-mail. A search builds an SQL condition fragment, and
' FPesquisarBoletos fills a per-due-date summary grid and a detail grid from the two query
' templates. Printing runs FImprimirOuEnviarPorEmail, which resets the shared accumulators
' (BoletosHtml, lBoletos, lLinhasDigitaveis, totals, page counters) and calls FMontaBoleto once
' per chosen row. FMontaBoleto appends to those accumulators, and the caller then writes, mails or
' opens the result. FSolicitarImpressao is the public path into the same flow and runs Inicializar
' itself when Load has not.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Public Class FRMDBTC1
    ''' <summary>
    ''' When True the e-mail step asks for the recipient in a loop. FSolicitarImpressao clears it
    ''' for "vários" requests, and the stored comma-separated address list is then used without
    ''' asking.
    ''' </summary>
    Private OpcaoParaAlterarEmail As Boolean = True
    ''' <summary>
    ''' Set on Load to BoletosGerados.txt in the documents folder and read there to offer a search
    ''' by earlier document numbers.
    ''' </summary>
    Private BoletosGeradosArquivo As String
    Private fs As FileStream
    Private BoletosGeradosFs As FileStream
    ''' <summary>
    ''' True only when the file above has a nonzero length, checked before its text is read.
    ''' </summary>
    Private HaBoletosGerados As Boolean = False
    ''' <summary>
    ''' File text minus its first character. It goes into an IN list only after it passes the
    ''' digits/commas/whitespace check in Load.
    ''' </summary>
    Private BoletosGerados As String = ""
    ''' <summary>
    ''' {0} is replaced by line breaks and {1} by a condition fragment starting with " and ". Each
    ''' due date yields a count and a sum, which FPesquisarBoletos adds into the totals.
    ''' </summary>
    Private ResumoSelect As String = "select DbtVencimento[vencimento], count(1)[qt], sum(DbtVrDebito)[valor] from TB_DBT{0}" &
      "       inner join TB_FTM on FtmNumero=DbtDocumento{0}" &
      "       inner join TB_MTR on MtrMatricula=FtmMatricula{0}" &
      "       where DbtTipo=2 and DbtSituacao=1 and DbtVrDebito>0{1}{0}" &
      "       group by DbtVencimento order by DbtVencimento"
    ''' <summary>
    ''' Fine percentage and monthly late-interest rate, read from configuration in Inicializar.
    ''' FMontaBoleto divides the monthly rate by 30 to get a daily rate.
    ''' </summary>
    Private wMultaMotoristas As Decimal
    Private wMoraMesMotoristas As Decimal

    ''' <summary>
    ''' Condition fragment built by PesquisarBtn_Click from either the date range and company or the
    ''' prefix list.
    ''' </summary>
    Dim wWhere As String
    ''' <summary>
    ''' Shared running totals. FPesquisarBoletos sums them from the summary grid, and FMontaBoleto
    ''' adds one slip at a time while printing.
    ''' </summary>
    Dim wQtTotal As Integer
    Dim wVrTotal As Decimal
    Dim wPrefixo As UInteger
    Dim wPrefixos As String
    Dim aPrefixos() As String
    ''' <summary>
    ''' Bank accounts numbered 10 and above, loaded by Inicializar. FMontaBoleto searches this list
    ''' by the row's account number.
    ''' </summary>
    Dim lConta As New List(Of CTA)
    Dim wConta As Integer
    Dim iConta As Integer
    ''' <summary>
    ''' Holds the slip built last. The e-mail step reads payer name, address and e-mail from it, so
    ''' these come from the last row processed.
    ''' </summary>
    Dim BLT As BoletoBancario
    ''' <summary>
    ''' Starts as the page header template. FMontaBoleto appends each slip and page marker, and
    ''' FimHtml closes it before it is written to disk.
    ''' </summary>
    Dim BoletosHtml As StringBuilder
    ''' <summary>
    ''' Per-slip body template whose bracketed placeholders FMontaBoleto fills for each row.
    ''' </summary>
    Private BoletoHtml As String
    Private wBoletoHtml As String
    Private wQtBoletosHtml As Integer
    Private BoletosArquivoHtml As String
    ''' <summary>
    ''' Appended once after all slips so the written file is a complete HTML document.
    ''' </summary>
    Private FimHtml As String = "</body></html>"

    ''' <summary>
    ''' Path of the batch file that opens the generated HTML. Its content is built into
    ''' wImpressaoBat.
    ''' </summary>
    Private ImporessaoBat As String
    Private wImpressaoBat As String
    ''' <summary>
    ''' Set by Inicializar so that FSolicitarImpressao does not load the configuration again.
    ''' </summary>
    Private Inicializado As Boolean = False


    ''' <summary>
    ''' Order matters: the permission check comes first and closes the form before any data or
    ''' controls are touched.
    ''' </summary>
    Private Sub FRMDBTC1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            '************************************************************************************************
            '* Controle de acesso                                                                           *
            '************************************************************************************************
            If Not FPermitido(JalviRenSql.Connection, "FIN", wpLogin, "GERAR MENSALIDADES") Then
                Close()
                Exit Sub
            End If



            Inicializar()

            ' Configures both grids and the input boxes with the shared helpers, then sets the
            ' default end of the due-date range.
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwBoletos)
            FTxtReadOnly(TotalTxt)
            FTxtGotFocus(PrefixosTxt, "Prefixo,I,0,9999")
            ' The default end date is three months ahead. The next line subtracts the day of month
            ' and adds F_Udm of that date, giving day F_Udm(...) of that same month. For example,
            ' the 15th with F_Udm returning 30 gives the 30th.
            VencimentoAtePkr.Value = Today.AddMonths(3)
            VencimentoAtePkr.Value = VencimentoAtePkr.Value.AddDays(-VencimentoAtePkr.Value.Day + F_Udm(VencimentoAtePkr.Value))

            ' Enter runs the search and Esc closes the form.
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            FFrmLoadWLS(Me)


            ' Arquivo de boletos gerados anteriormente que não foram enviados - se existir, perguntar se verifica
            BoletosGeradosArquivo = wpPastaDocumentos & "\BoletosGerados.txt"

            ' The file is opened only to check its length and is closed before ReadAllText opens
            ' it again.
            If File.Exists(BoletosGeradosArquivo) Then
                Try
                    BoletosGeradosFs = File.Open(BoletosGeradosArquivo, FileMode.Open)

                    HaBoletosGerados = If(BoletosGeradosFs.Length > 0, True, False)

                    BoletosGeradosFs.Close()
                    If HaBoletosGerados Then
                        ' The first character is dropped. A one-character file leaves an empty
                        ' string, which fails the regex, so the user is never asked.
                        BoletosGerados = File.ReadAllText(BoletosGeradosArquivo).Substring(1)
                        ' The regex allows only digits, commas and whitespace, so the text can go
                        ' straight into the IN list. The question is shown only when it passes.
                        If Regex.IsMatch(BoletosGerados, "^[0-9,\s]+$") AndAlso MessageBox.Show("Quer visualizar os boletos gerados anteriormente?", wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            FPesquisarBoletos(String.Format(" and DbtDocumento in ({0})", BoletosGerados))
                        End If
                    End If

                Catch ex As Exception
                    MessageBox.Show("Não foi possível acessar a lista de boletos gerados", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        Catch ex As Exception
            FErro(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the fine and interest rates, binds the company list and loads the bank accounts.
    ''' Inicializado is set last, so it stays False if any step throws.
    ''' </summary>
    Private Sub Inicializar()
        wMultaMotoristas = Fdecimal(FOcrSelect("Motoristas: multa"))
        wMoraMesMotoristas = Fdecimal(FOcrSelect("Motoristas: mora/mês"))
        EmpresaCbx.DataSource = aEmpresa
        lConta = CTA.LCtaLoad("select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaConta>=10 order by CtaConta")
        Inicializado = True
    End Sub

    ''' <summary>
    ''' The parameter shadows the wWhere field. The summary grid is filled first, and the detail
    ''' grid is queried only when that fill succeeds.
    ''' </summary>
    Private Sub FPesquisarBoletos(ByVal wWhere As String)
        Try
            wQtTotal = 0
            wVrTotal = 0
            ' Totals and detail grid are hidden first, so an empty result does not leave the
            ' previous search on screen.
            TotalTxt.Visible = False
            DvwBoletos.Visible = False

            If FDvwFill(DvwResumo, JalviRenSql.Connection, String.Format(ResumoSelect, vbCrLf, wWhere), "Nenhum boleto encontrado") Then
                ' The detail query adds the situation and positive-value filters before the
                ' caller's fragment and sorts by prefix and due date. The slip order in the HTML
                ' follows this order.
                If FDvwFill(DvwBoletos, JalviRenSql.Connection, String.Format(DbtBoletosMotoristas, vbCrLf, " and DbtSituacao=1 and DbtVrDebito>0" & wWhere, " order by FtmPrefixo, DbtVencimento")) Then
                    For iRowIndex As Integer = 0 To DvwResumo.RowCount - 1


                        ' Totals come from the grouped summary rows, not the detail rows. The text
                        ' is rewritten on each row, so it ends with the grand total.
                        wQtTotal += FInteiro(DvwResumo.Item("qt", iRowIndex).Value)
                        wVrTotal += Fdecimal(DvwResumo.Item("valor", iRowIndex).Value)

                        TotalTxt.Text = String.Format("{0} boletos {1}", wQtTotal, FdecimalMask(wVrTotal))
                        TotalTxt.Visible = True

                    Next iRowIndex
                End If
            End If
            ' Cleared on every path, so the next search defaults to the date range unless new
            ' prefixes are typed.
            PrefixosTxt.Text = ""
            PrefixosTxt.Focus()


        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Picking a start date also sets the end date, making a one-day range until the end date is
    ''' changed.
    ''' </summary>
    Private Sub VencimentoDePkr_ValueChanged(sender As Object, e As EventArgs) Handles VencimentoDePkr.ValueChanged
        VencimentoAtePkr.Value = VencimentoDePkr.Value
    End Sub
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            If PrefixosTxt.Text = "" Then
                ' Swaps reversed dates. The start date is assigned first because its change
                ' handler copies it into the end date. In the other order both pickers would end
                ' up with the old start date.
                If VencimentoDePkr.Value > VencimentoAtePkr.Value Then
                    Dim wDt As Date = VencimentoDePkr.Value
                    VencimentoDePkr.Value = VencimentoAtePkr.Value
                    VencimentoAtePkr.Value = wDt
                End If
                ' "{0} in (0, FtmEmpresa)" keeps every company when the selected code is 0 and
                ' only that company otherwise. Val reads the leading number of the item, so
                ' "3-ABC" gives 3.
                wWhere = String.Format(" and {0} in (0, FtmEmpresa) and DbtVencimento between {1} and {2}", Val(EmpresaCbx.SelectedItem), FSqlDtHr(VencimentoDePkr.Value, True, ""), FSqlDtHr(VencimentoAtePkr.Value, True, ""))
            Else
                wPrefixos = ""
                Dim wTemPrxZero As Boolean = False
                ' Spaces are removed and the text is split on commas. TryParse yields 0 for an
                ' entry it cannot parse, and an empty entry or an explicit "0" also yields 0. For
                ' example, "12, 7,x" gives 12, 7 and 0, and the whole input is rejected.
                aPrefixos = PrefixosTxt.Text.Replace(" ", "").Split(",")
                For Each wPrx As String In aPrefixos
                    UInteger.TryParse(wPrx, wPrefixo)
                    If wPrefixo = 0 Then wTemPrxZero = True
                    wPrefixos &= If(wPrefixos = "", "", ", ") & wPrefixo
                Next
                If wTemPrxZero Then
                    FSemErrosAlertas("Prefixo(s) incorreto(s)")
                    Exit Sub
                End If
                ' For example, " and MtrPrefixo in (12, 7)". The numbers come from the parsed
                ' values, not the raw text.
                wWhere = String.Format(" and MtrPrefixo in ({0})", wPrefixos)
            End If

            FPesquisarBoletos(wWhere)

        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub DvwBoletos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwBoletos.CellDoubleClick
        ' Row index -1 (the header) is ignored. A data row prints only that slip.
        If e.RowIndex >= 0 Then FImprimirOuEnviarPorEmail(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Public entry that fills the detail grid from the caller's condition and order, without an
    ''' empty-result message. It returns True only when FImprimirOuEnviarPorEmail reports an e-mail
    ''' sent.
    ''' </summary>
    Public Function FSolicitarImpressao(ByVal wWhere As String, ByVal wOrderBy As String, Optional ByVal PorEmail As Boolean = False, Optional ByVal AtualizarPara As Date = Nothing) As Boolean
        FSolicitarImpressao = False
        If Not Inicializado Then Inicializar()
        wSelect = String.Format(DbtBoletosMotoristas, vbCrLf, wWhere, wOrderBy)
        If FDvwFill(DvwBoletos, JalviRenSql.Connection, wSelect, "", False) Then
            ' The formatted query ends with wOrderBy (or with wWhere when wOrderBy is empty). A
            ' trailing "vários" there switches e-mail to the non-interactive address-list mode.
            If wSelect.EndsWith("vários") Then OpcaoParaAlterarEmail = False
            FSolicitarImpressao = FImprimirOuEnviarPorEmail(-1, PorEmail, AtualizarPara)
        End If
        Return FSolicitarImpressao
    End Function

    Private Sub ImprimirBtn_Click(sender As Object, e As EventArgs) Handles ImprimirBtn.Click
        ' -1 means every row when none is selected, and otherwise the selected rows.
        FImprimirOuEnviarPorEmail(-1)
    End Sub

    ''' <summary>
    ''' Resets the accumulators FMontaBoleto appends to, builds the slips, and writes Boletos.html
    ''' and the batch file. It then either mails the HTML or runs the batch file to open it. It
    ''' returns True only after a successful send.
    ''' </summary>
    Private Function FImprimirOuEnviarPorEmail(ByVal wRowIndex As Integer, Optional ByVal PorEmail As Boolean = False, Optional ByVal AtualizarPara As Date = Nothing) As Boolean
        ' The total text is saved here because the build loop overwrites TotalTxt with running
        ' progress. It is restored after the loop.
        Dim wTotal As String = TotalTxt.Text
        Dim iRowIndex As Integer
        Dim wMsgExtra As String
        Dim wUrlDadosVirWeb As String
        Dim wMosBancarioMotoristas As String
        lBoletos = ""
        lLinhasDigitaveis = ""
        wQtTotal = 0
        wVrTotal = 0
        wQtBoletosHtml = 0
        wMatriculaAnterior = 0
        wQtBoletosMatricula = 0

        Try
            wUrlDadosVirWeb = FTexto(FOcrSelect("FRMDBTC1-link para dados via web"))

            ' Slips per page also pick which header, body and e-mail templates are fetched. A
            ' missing or zero setting falls back to 3.
            wQtBoletosPorPagina = FInteiro(FOcrSelect("Boletos motoristas por página"))
            If wQtBoletosPorPagina = 0 Then
                wQtBoletosPorPagina = 3
            End If

            ' An empty grid returns before any file is written, leaving only the counters reset.
            If DvwBoletos.RowCount = 0 Then Return False
            Dim wComObsProtestar As Boolean = FBoolean(FOcrSelect("Boleto motorista obs protestar"))

            ' The header template is looked up by a key containing the per-page count. Its {0}
            ' markers become line breaks and [ImgSrc] comes from company 1.
            BoletosHtml = New StringBuilder(FSqlExecuteScalar(String.Format("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave='Boleto {0} por página v001/header'", wQtBoletosPorPagina), JalviRenSql.Connection).ToString.Replace("{0}", vbCrLf).Replace("[ImgSrc]", lEmpresaDados(1).ImgSrc))
            BoletoHtml = FSqlExecuteScalar(String.Format("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave='Boleto {0} por página v001/body'", wQtBoletosPorPagina), JalviRenSql.Connection).ToString.Replace("{0}", vbCrLf)

            BoletosArquivoHtml = wpPastaDocumentos & "\Boletos.html"
            ImporessaoBat = wpPastaDocumentos & "\Impressao.bat"

            Cursor = Cursors.WaitCursor
            Enabled = False
            ' A nonnegative index builds only that row.
            If wRowIndex >= 0 Then
                FMontaBoleto(wRowIndex, wComObsProtestar, AtualizarPara)
            Else
                If DvwBoletos.SelectedRows.Count = 0 Then
                    For iRowIndex = 0 To DvwBoletos.RowCount - 1
                        FMontaBoleto(iRowIndex, wComObsProtestar, AtualizarPara)
                        FTxtTextoCor(TotalTxt, String.Format("{0} boletos {1}", wQtTotal, FdecimalMask(wVrTotal)), SystemColors.Window, True)
                    Next iRowIndex
                Else
                    Dim aSelecionados As New List(Of String)
                    ' Selected rows come in selection order. Each key is "prefix padded to
                    ' 4|document number|row index", and sorting the keys as strings groups slips
                    ' by prefix. The padding makes "0012" sort before "0100".
                    For Each wDvwRow As DataGridViewRow In DvwBoletos.SelectedRows
                        aSelecionados.Add(String.Format("{0}|{1}|{2}", FTexto(DvwBoletos.Item("prefixo", wDvwRow.Index).Value).PadLeft(4, "0") _
                        , FInteiro(DvwBoletos.Item("boleto", wDvwRow.Index).Value) _
                        , wDvwRow.Index))
                    Next
                    aSelecionados.Sort()
                    For Each wChave As String In aSelecionados
                        ' The third key field is the grid row index. It is converted implicitly to
                        ' FMontaBoleto's Integer parameter.
                        FMontaBoleto(wChave.Split("|")(2), wComObsProtestar, AtualizarPara)
                        FTxtTextoCor(TotalTxt, String.Format("{0} boletos {1}", wQtTotal, FdecimalMask(wVrTotal)), SystemColors.Window, True)
                    Next wChave
                End If
            End If
            Enabled = True
            Cursor = Cursors.Default

            ' Fecha tabela e html de boletos e grava para impressão ou e-mail
            BoletosHtml.Append(FimHtml)
            TotalTxt.Text = wTotal

            ' If the HTML cannot be written the form closes and False is returned, so neither
            ' e-mail nor batch file runs.
            Try
                File.WriteAllText(BoletosArquivoHtml, BoletosHtml.ToString)
            Catch ex As Exception
                MessageBox.Show("Não foi possível gravar as informações para impressão dos boletos", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Close()
                Return False
            End Try


            ' The empty quoted string is the window title argument of start, so the quoted HTML
            ' path opens with its associated program.
            wImpressaoBat = String.Format("cmd.exe /c start """" ""{1}""{0}", vbCrLf, BoletosArquivoHtml)

            File.WriteAllText(ImporessaoBat, wImpressaoBat)

            If PorEmail Then

                wQtBoletosPorPagina = FInteiro(FOcrSelect("Boletos motoristas por página"))
                If wQtBoletosPorPagina = 0 Then
                    wQtBoletosPorPagina = 3
                End If

                ' The company entry is found by the first row's company number and split on "-":
                ' part 0 is padded to 3 as the code and part 1 is the acronym. For example,
                ' "3-ABC" gives "003" and "ABC".
                Dim wEmpCodigo As String = aEmpresa(FInteiro(DvwBoletos.Item("empresa", 0).Value)).Split("-")(0).ToString.PadLeft(3, "0")
                Dim wEmpSigla As String = aEmpresa(FInteiro(DvwBoletos.Item("empresa", 0).Value)).Split("-")(1)

                Dim wPrefixo As String = FTexto(DvwBoletos.Item("prefixo", 0).Value).PadLeft(3, "0")
                Dim wPlaca As String = FTexto(DvwBoletos.Item("placa", 0).Value)
                Dim wVcto As String = FData(DvwBoletos.Item("vencimento", 0).Value).ToString
                ' BLT holds the last slip built, so the default recipient is that row's payer
                ' e-mail.
                Dim wPagadorEmail = BLT.PagadorEmail

                Dim wMosEMail As String = "Boleto " & wQtBoletosPorPagina & " por página v001/e-mail"
                ' The e-mail body template is looked up by a key that includes the slips-per-page
                ' count, and its {0} markers become line breaks.
                wMosBancarioMotoristas = FTexto(FSqlExecuteScalar("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave='" & wMosEMail & "'"), 0).Replace("{0}", vbCrLf)

                ' The web-data link is inserted only when a link is configured and the template
                ' ends with exactly this closing sequence.
                If wMosBancarioMotoristas.EndsWith("</table></body></html>") And wUrlDadosVirWeb <> "" Then
                    wMosBancarioMotoristas = wMosBancarioMotoristas.Replace("</table></body></html>", "</table>" & wUrlDadosVirWeb & "</body></html>")
                End If

                ' Singular or plural note, chosen by the number of grid rows, not by the number of
                ' slips actually built.
                wMsgExtra = If(DvwBoletos.RowCount = 1, "(obs: o boleto para pagamento est&aacute; no arquivo anexo)", "(obs: os boletos para pagamento est&atilde;o no arquivo anexo)")

                Using wSmtp As New Net.Mail.SmtpClient
                    ' SMTP settings, sender and reply-to come from lEmpresaDados at the numeric
                    ' company code, so "003" gives index 3.
                    wSmtp.Host = lEmpresaDados(Val(wEmpCodigo)).EmailSmtpServidor
                    wSmtp.Port = lEmpresaDados(Val(wEmpCodigo)).EmailSmtpPorta
                    wSmtp.EnableSsl = lEmpresaDados(Val(wEmpCodigo)).EmailSmtpSsl
                    wSmtp.Credentials = New Net.NetworkCredential(lEmpresaDados(Val(wEmpCodigo)).EmailUsuario, lEmpresaDados(Val(wEmpCodigo)).EmailPassword)
                    ' Mono's MailMessage.Dispose leaves the attachments open; disposing them closes their files.
                    Using wMessage As New Net.Mail.MailMessage, wAnexos As Net.Mail.AttachmentCollection = wMessage.Attachments
                        wMessage.From = New Net.Mail.MailAddress(lEmpresaDados(Val(wEmpCodigo)).EmailEndereco, lEmpresaDados(Val(wEmpCodigo)).EmailNome)
                        wMessage.HeadersEncoding = New System.Text.UTF8Encoding
                        wMessage.SubjectEncoding = New System.Text.UTF8Encoding
                        wMessage.BodyEncoding = New System.Text.UTF8Encoding
                        wMessage.IsBodyHtml = True

                        With wMessage
                            .ReplyToList.Clear()
                            .ReplyToList.Add(New Net.Mail.MailAddress(lEmpresaDados(Val(wEmpCodigo)).EmailReplyEndereco, lEmpresaDados(Val(wEmpCodigo)).EmailReplyNome))
                            ' Attaches the HTML file written above, which holds every slip built
                            ' in this call.
                            .Attachments.Add(New Net.Mail.Attachment(BoletosArquivoHtml))

                            ' The address follows the same rule as in FMontaBoleto: the number is
                            ' omitted when 0 and the complement when empty. [Boletos] takes the
                            ' summary rows and [Obs] the typeable lines followed by the attachment
                            ' note.
                            .Body = wMosBancarioMotoristas _
                                    .Replace("[ImgWidth]", lEmpresaDados(Val(wEmpCodigo)).ImgWidth) _
                                    .Replace("[UrlLogo]", lEmpresaDados(Val(wEmpCodigo)).UrlLogo) _
                                    .Replace("[Prefixo]", wPrefixo) _
                                    .Replace("[Nome]", BLT.PagadorNome) _
                                    .Replace("[Placa]", wPlaca) _
                                    .Replace("[Endereco]", String.Format("{0}{1}{2}", BLT.PagadorEndereco, If(BLT.PagadorNumero = 0, "", ", " & BLT.PagadorNumero), If(BLT.PagadorCompl = "", "", " - " & BLT.PagadorCompl))) _
                                    .Replace("[Bairro]", BLT.PagadorBairro) _
                                    .Replace("[Cidade]", BLT.PagadorCidade) _
                                    .Replace("[Estado]", BLT.PagadorEstado) _
                                    .Replace("[Cep]", BLT.PagadorCep) _
                                    .Replace("[Boletos]", lBoletos) _
                                    .Replace("[Obs]", String.Format("{0}<br /><br />{1}", lLinhasDigitaveis, wMsgExtra))

                            ' One row gives a subject with the due date, and more rows give a
                            ' plural subject without it.
                            If DvwBoletos.RowCount = 1 Then
                                .Subject = String.Format("{0} boleto bancário prefixo {1} vcto {2}", wEmpSigla, wPrefixo, wVcto)
                            Else
                                .Subject = String.Format("{0} boletos bancários prefixo {1}", wEmpSigla, wPrefixo)
                            End If

                            ' Interactive mode asks for the recipient again after an invalid
                            ' address or a failed send. An empty answer, which is also what
                            ' InputBox returns on cancel, leaves the loop and falls through to
                            ' opening the HTML locally.
                            If OpcaoParaAlterarEmail Then
                                Do
                                    wPagadorEmail = InputBox("Destinatário", "JalviRen - envio de e-mail", wPagadorEmail)
                                    If wPagadorEmail = "" Then Exit Do
                                    If FEmailValido(wPagadorEmail) Then
                                        Try
                                            .To.Clear()
                                            .To.Add(New Net.Mail.MailAddress(wPagadorEmail, "prefixo " & wPrefixo))
                                            wSmtp.Send(wMessage)
                                            MessageBox.Show("E-mail enviado com sucesso", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Return True
                                        Catch ex As Exception
                                            ' Err.Description carries the message of the exception
                                            ' just caught.
                                            MessageBox.Show(String.Format("Não foi possível enviar a mensagem{0}{0}Erro: {1}", vbCrLf, Err.Description), wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Try
                                    End If
                                Loop
                            Else

                                ' Non-interactive mode splits the stored address on commas and
                                ' skips invalid entries. With no valid address, or on any
                                ' exception, it returns False without sending, and the batch file
                                ' is not run on this path.
                                Try
                                    .To.Clear()
                                    Dim aListaEmail() As String = wPagadorEmail.Split(",")
                                    For i As Integer = 0 To aListaEmail.Count - 1
                                        If FEmailValido(aListaEmail(i)) Then
                                            .To.Add(New Net.Mail.MailAddress(aListaEmail(i), "prefixo " & wPrefixo))
                                        End If
                                    Next i
                                    If .To.Count > 0 Then
                                        wSmtp.Send(wMessage)
                                        Return True
                                    Else
                                        Return False
                                    End If
                                Catch ex As Exception
                                    Return False
                                End Try

                            End If

                        End With
                    End Using
                End Using
            End If

            ' Reached after a local print or a cancelled interactive e-mail. Runs the batch file
            ' hidden so the HTML opens.
            Shell("""" & ImporessaoBat & """", AppWinStyle.Hide)

        Catch ex As Exception
            FErro(ex, Me)
        End Try

        ' Every path that reaches here returns False, including a successful local print.
        Return False

    End Function

    ''' <summary>
    ''' Summary table rows for the e-mail body, one per slip, built from the Boletos template.
    ''' </summary>
    Dim lBoletos As String
    ''' <summary>
    ''' Typeable lines of each slip, bold and separated by "&lt;br /&gt;", for the e-mail [Obs]
    ''' block.
    ''' </summary>
    Dim lLinhasDigitaveis As String

    ''' <summary>
    ''' Page-break state: the registration of the last slip appended and how many of its slips are
    ''' in the current group.
    ''' </summary>
    Dim wMatriculaAnterior As Integer
    Dim wQtBoletosMatricula As Integer
    Dim wQtBoletosPorPagina As Integer

    Dim wSelect As String
    Private wUrlImagem As String
    ''' <summary>
    ''' Holds either an empty string or an inline CSS fragment that shows the QR image in the
    ''' top-right corner of the slip.
    ''' </summary>
    Private wQrCodeUrl As String
    Private wQrCodeCopiaCola As String

    ''' <summary>
    ''' Builds one slip from a detail-grid row. It reads the row, loads its itemized lines from
    ''' TB_DDB, finds the bank account, fills BLT and calls MontaBoleto. It then appends to
    ''' lBoletos, lLinhasDigitaveis and BoletosHtml. It needs BoletosHtml, BoletoHtml and the
    ''' counters prepared by FImprimirOuEnviarPorEmail. The default #12:00:00 AM# is Date's zero
    ''' value, the same as Nothing.
    ''' </summary>
    Private Sub FMontaBoleto(ByVal iRowIndex As Integer, ByVal ComObsProtestar As Boolean, Optional ByVal AtualizarPara As Date = #12:00:00 AM#)
        Dim wQualMascara() As String
        Dim wEmpresa As Integer
        Dim wMatricula As Integer
        Dim wBoleto As Integer
        Dim wPrefixo As Integer
        Dim wDesc As String = ""
        Dim aDDB As New List(Of DDB)
        Dim aDescricao As New List(Of String)
        Dim aValorFormatado As New List(Of String)
        Dim wMascaraDescr As Integer = 0
        Dim wMascaraVlr As Integer = 0
        Dim wEndereco As String
        ' Starts at the due date and is moved forward to a business day below. It is used only to
        ' decide whether exemption lines are kept.
        Dim wDiaUtil As Date = FData(DvwBoletos.Item("vencimento", iRowIndex).Value)


        Try
            ' The default masks are appended after the configured text and the result is split on
            ' "|". An empty setting yields two default masks, and a setting such as "A|B|" makes A
            ' and B the first two entries.
            wQualMascara = (FTexto(FOcrSelect("Máscara número boleto motorista"), 0) & "#.####.###|#.####.###|").Split("|")
            wEmpresa = FInteiro(DvwBoletos.Item("empresa", iRowIndex).Value)
            wMatricula = FInteiro(DvwBoletos.Item("matrícula", iRowIndex).Value)
            wBoleto = FInteiro(DvwBoletos.Item("boleto", iRowIndex).Value)
            wPrefixo = FInteiro(DvwBoletos.Item("prefixo", iRowIndex).Value)
            wQrCodeUrl = FTexto(DvwBoletos.Item("qr code url", iRowIndex).Value)
            wUrlImagem = ""
            If wQrCodeUrl <> "" Then
                ' Built only when the row has a QR URL, prefixed with company 1's ImgSrc.
                ' Otherwise the template's QR marker is replaced with nothing.
                wQrCodeUrl = $";background-image: url('{lEmpresaDados(1).ImgSrc}{wQrCodeUrl}');background-repeat: no-repeat;background-position: right top;background-size: 100px 100px;"
            End If
            wQrCodeCopiaCola = FTexto(DvwBoletos.Item("qr code copia cola", iRowIndex).Value)

            ' Steps forward one day at a time until FDiaUtil accepts the date against the fixed
            ' holidays.
            Do Until FDiaUtil(wDiaUtil, aFeriadosFixos)
                wDiaUtil = wDiaUtil.AddDays(1)
            Loop

            BLT = New BoletoBancario With {.Vencimento = FData(DvwBoletos.Item("vencimento", iRowIndex).Value), .AtualizarPara = AtualizarPara}

            Dim wSql As String = $"select * from TB_DDB where DdbMatricula={wMatricula} and DdbNumero={wBoleto} order by DdbHistorico"


            Using SqlCmd As New SqlCommand(wSql, JalviRenSql.Connection)
                Using Dr = SqlCmd.ExecuteReader


                    Dim wHistorico As Integer
                    Do While Dr.Read
                        wHistorico = FInteiro(Dr("DdbHistorico"))
                        ' Every non-exemption line is kept. Exemption lines are kept only when
                        ' AtualizarPara is on or before the adjusted due date, so the zero-date
                        ' default always keeps them. For example, with an adjusted due date of the
                        ' 10th and AtualizarPara on the 12th, the exemption line is dropped.
                        If (wHistorico = HTR.EHtr.Isencao) = False Or BLT.AtualizarPara <= wDiaUtil Then
                            aDDB.Add(New DDB)
                            With aDDB(aDDB.Count - 1)
                                .Historico = FInteiro(Dr("DdbHistorico"))
                                .Dias = FInteiro(Dr("DdbDias"))
                                .Parcela = FInteiro(Dr("DdbParcela"))
                                .Parcelas = FInteiro(Dr("DdbParcelas"))
                                .Valor = Fdecimal(Dr("DdbValor"))
                                .Descricao = FTexto(Dr("DdbDescricao"))
                                ' The text gains " ref N dia(s)" when Dias is nonzero and " parc
                                ' p/n" when Parcela is nonzero. For example, "Mensalidade parc
                                ' 2/10". The widest description and widest formatted value are
                                ' tracked for alignment below.
                                aDescricao.Add(.Descricao & If(.Dias = 0, "", $" ref {.Dias} dia(s)") & If(.Parcela = 0, "", $" parc {.Parcela}/{.Parcelas}"))
                                If aDescricao(aDDB.Count - 1).Length > wMascaraDescr Then wMascaraDescr = aDescricao(aDDB.Count - 1).Length
                                aValorFormatado.Add(Format(.Valor, "###,##0.00"))
                                If aValorFormatado(aDDB.Count - 1).Length > wMascaraVlr Then wMascaraVlr = aValorFormatado(aDDB.Count - 1).Length
                            End With
                        End If
                    Loop

                End Using
            End Using

            ' Each line starts with a non-breaking space and its description is padded with dots
            ' to the widest one, so the values line up in the monospace block set below.
            For i As Integer = 0 To aDescricao.Count - 1
                ' Values are padded with "#" first and then turned into &nbsp;, because padding
                ' with the 6-character entity would miscount. With width 8, "12,00" gets 3 spaces.
                ' A single line shows no value.
                wDesc &= "&nbsp;" & aDescricao(i).PadRight(wMascaraDescr, ".") & If(aDDB.Count = 1, "", " R$ " & aValorFormatado(i).PadLeft(wMascaraVlr, "#").Replace("#", "&nbsp;")) & "<br>"
            Next i


            ' Running totals that the caller shows as progress while slips are built.
            wQtTotal += 1
            wVrTotal += Fdecimal(DvwBoletos.Item("valor", iRowIndex).Value)

            wConta = FInteiro(DvwBoletos.Item("conta", iRowIndex).Value)
            iConta = -1
            ' Searches from the end, so if an account number appears twice the later entry wins.
            For i As Integer = (lConta.Count - 1) To 0 Step -1
                If lConta(i).Conta = wConta Then
                    iConta = i
                    Exit For
                End If
            Next i

            ' An unknown account raises an alert and returns before anything is appended to the
            ' HTML or e-mail lists.
            If iConta < 0 Then
                FSemErrosAlertas("Conta indicada inexistente: " & wConta)
                Exit Sub
            End If
            BLT.BancoNumero = lConta(iConta).BcoCodigo
            BLT.Agencia = lConta(iConta).Agencia
            BLT.AgenciaDv = lConta(iConta).AgenciaDc
            BLT.Conta = lConta(iConta).BcoConta
            BLT.ContaDv = lConta(iConta).BcoContaDc
            BLT.Carteira = lConta(iConta).Carteira
            BLT.Cobranca = lConta(iConta).Cobranca
            ' Numbers up to 999999 use "###.###". Larger ones use mask 0 when Int(n / 10000000) is
            ' at most 6 and mask 1 otherwise. For example, 65000000 gives 6 and mask 0, and
            ' 70000000 gives 7 and mask 1.
            BLT.NumeroDoc = FFormat(wBoleto, If(wBoleto <= 999999, "###.###", If(Int(wBoleto / 10000000) <= 6, wQualMascara(0), wQualMascara(1))), True)
            BLT.NomeCedente = lEmpresaDados(wEmpresa).Nome & " - " & FCpfCnpj(lEmpresaDados(wEmpresa).Pessoa, lEmpresaDados(wEmpresa).CpfCnpj, True)
            ' Computed from the bank code, branch, account, portfolio, document number and
            ' collection type of the chosen account.
            BLT.NossoNumero = FNossoNumero(lConta(iConta).BcoCodigo, lConta(iConta).Agencia, lConta(iConta).BcoConta, lConta(iConta).Carteira, wBoleto, lConta(iConta).Cobranca)
            BLT.Valor = Fdecimal(DvwBoletos.Item("valor", iRowIndex).Value)
            BLT.PcMulta = wMultaMotoristas
            BLT.DescPagtoEmDia = Fdecimal(DvwBoletos.Item("desc.pgto.dia", iRowIndex).Value)
            ' Daily interest is the monthly rate over 30, so 2 per month gives about 0.0667 per
            ' day.
            BLT.PcMora = wMoraMesMotoristas / 30
            BLT.Banner = lEmpresaDados(wEmpresa).Banner

            BLT.QrCodeUrl = wQrCodeUrl
            ' Courier New keeps the padded columns aligned, since every character has the same
            ' width.
            BLT.Descricao = $"<p style=""font-family: courier new""><b><br>{wDesc}<br></b></p>"

            ' Pagador
            BLT.ImgSrc = lEmpresaDados(1).ImgSrc

            BLT.PagadorPessoa = FInteiro(DvwBoletos.Item("pessoa", iRowIndex).Value)
            BLT.PagadorCpfCnpj = FInteiro(DvwBoletos.Item("cpf/cnpj", iRowIndex).Value)
            BLT.PagadorNome = FTexto(DvwBoletos.Item("nome", iRowIndex).Value)
            BLT.PagadorEndereco = FTexto(DvwBoletos.Item("endereço", iRowIndex).Value)
            BLT.PagadorNumero = FInteiro(DvwBoletos.Item("número", iRowIndex).Value)
            BLT.PagadorCompl = FTexto(DvwBoletos.Item("compl", iRowIndex).Value)
            BLT.PagadorBairro = FTexto(DvwBoletos.Item("bairro", iRowIndex).Value)
            BLT.PagadorCidade = FTexto(DvwBoletos.Item("cidade", iRowIndex).Value)
            BLT.PagadorEstado = FTexto(DvwBoletos.Item("uf", iRowIndex).Value)
            BLT.PagadorCep = FTexto(DvwBoletos.Item("cep", iRowIndex).Value)
            BLT.PagadorEmail = FTexto(DvwBoletos.Item("e-mail", iRowIndex).Value)

            ' Call this only after all the fields above are set. LinhaDigitavel, CodigoBarrasGif,
            ' Instrucoes and the other values used below are read from BLT after it.
            BLT.MontaBoleto(, ComObsProtestar)

            ' Adds one e-mail summary row with due date, document number and value. wUrlImagem is
            ' reset to empty at the start of this method.
            lBoletos &= Boletos.Replace("[Vencimento]", BLT.Vencimento.ToShortDateString).
                                Replace("[NumeroDoc]", BLT.NumeroDoc).
                                Replace("[Valor]", FdecimalMask(BLT.Valor)) &
                             wUrlImagem

            ' The first line gets no separator, and each later one is preceded by "<br />".
            lLinhasDigitaveis &= If(lLinhasDigitaveis = "", "", "<br />") & $"<b>{BLT.LinhaDigitavel}</b>"

            wEndereco = BLT.PagadorEndereco & If(BLT.PagadorNumero = 0, "", ", " & BLT.PagadorNumero) & If(BLT.PagadorCompl = "", "", " - " & BLT.PagadorCompl)

            ' The logo name is "e" plus the company padded to 3, so company 5 gives "e005.png".
            ' Prefixes up to 99 are padded to 3, so 7 gives "007" while 150 stays "150". {0} is
            ' replaced last so that line-break markers in the filled text also become line breaks.
            wBoletoHtml = BoletoHtml _
                                   .Replace("[Banner]", BLT.Banner) _
                                   .Replace("[Logo]", $"e{wEmpresa.ToString.PadLeft(3, "0")}.png") _
                                   .Replace("[Documento]", BLT.TipoDoc) _
                                   .Replace("[NomeCedente]", FAcentosHtml(BLT.NomeCedente)) _
                                   .Replace("[DataVcto]", BLT.Vencimento) _
                                   .Replace("[CodCedente]", BLT.CodCedente) _
                                   .Replace("[NumeroDoc]", BLT.NumeroDoc) _
                                   .Replace("[NossoNumero]", BLT.NossoNumero) _
                                   .Replace("[Valor]", FdecimalMask(BLT.Valor, True, False)) _
                                   .Replace("[Descricao]", FAcentosHtml(BLT.Descricao)) _
                                   .Replace("[Nome]", FAcentosHtml($"{BLT.PagadorNome} ({If(wPrefixo <= 99, wPrefixo.ToString.PadLeft(3, "0"), wPrefixo)})")) _
                                   .Replace("[Endereco]", FAcentosHtml(wEndereco)) _
                                   .Replace("[Bairro]", FAcentosHtml(BLT.PagadorBairro)) _
                                   .Replace("[Cidade]", FAcentosHtml(BLT.PagadorCidade)) _
                                   .Replace("[Estado]", BLT.PagadorEstado) _
                                   .Replace("[Cep]", BLT.PagadorCep) _
                                   .Replace("[Banco]", BLT.BancoNumero.ToString.PadLeft(3, "0")) _
                                   .Replace("[BancoDv]", BLT.BancoNumeroDv) _
                                   .Replace("[LinhaDigitavel]", BLT.LinhaDigitavel) _
                                   .Replace("[DataDoc]", Today.ToShortDateString) _
                                   .Replace("[EspecieDoc]", BLT.EspecieDoc) _
                                   .Replace("[Carteira]", BLT.Carteira) _
                                   .Replace("[NomeMoeda]", BLT.MoedaNome) _
                                   .Replace("<!--QR CODE-->", BLT.QrCodeUrl) _
                                   .Replace("[Instrucoes]", FAcentosHtml(BLT.Instrucoes)) _
                                   .Replace("[CpfCnpj]", BLT.PagadorCpfCnpjStr) _
                                   .Replace("[CodigoBarrasImpressao]", BLT.CodigoBarrasGif) _
                                   .Replace("[ImgSrc]", lEmpresaDados(1).ImgSrc) _
                                   .Replace("{0}", vbCrLf)

            ' A footer marker goes before a slip when the registration changes or its group
            ' already holds the per-page count, but never before the first slip. With 3 per page
            ' and one registration with 5 slips, the marker goes before the 4th slip.
            If wMatricula <> wMatriculaAnterior Or wQtBoletosMatricula = wQtBoletosPorPagina Then
                If wMatriculaAnterior > 0 Then
                    BoletosHtml.Append($"<footer></footer><br />")
                End If
                wMatriculaAnterior = wMatricula
                wQtBoletosMatricula = 0
            End If
            BoletosHtml.Append(wBoletoHtml)
            wQtBoletosHtml += 1
            wQtBoletosMatricula += 1

        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub FRMDBTC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saves the form state through FFrmSaveWLS, paired with the FFrmLoadWLS call in Load.
        FFrmSaveWLS(Me)
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub

    ''' <summary>
    ''' One e-mail table row per slip: three empty leading cells, then the due date, document number
    ''' and value placeholders filled in FMontaBoleto.
    ''' </summary>
    Private Boletos As String = String.Format("            <tr><td colspan=3>&nbsp;</td>{0}                <td colspan=1 align=""center""><b>[Vencimento]</b></td>{0}                <td colspan=1 align=""center""><b>[NumeroDoc]</b></td>{0}                <td colspan=1 align=""center""><b>[Valor]</b><b></td></tr>{0}", vbCrLf)

    ''' <summary>
    ''' {0} becomes line breaks, {1} extra conditions and {2} the ORDER BY. "valor" adds the
    ''' pay-on-time discount back to the debit amount. The left join keeps rows that have no QR
    ''' data. FMontaBoleto and the e-mail step read grid columns by these aliases, so renaming one
    ''' breaks those lookups.
    ''' </summary>
    Private DbtBoletosMotoristas As String =
        "select FtmPrefixo[prefixo], DbtVencimento[vencimento], (DbtVrDebito+FtmDescPagtoEmDia)[valor], FtmDescPagtoEmDia[desc.pgto.dia], FtmVrReceber[a pagar],{0}" &
            "       DbtNumRemessa[remessa], DbtNossoNumero[nosso número], FtmNumero[boleto], DbtConta[conta], MtrNome[nome], MtrEndereco[endereço],{0}" &
            "       MtrNumero[número], MtrCompl[compl], MtrBairro[bairro], MtrCidade[cidade], MtrEstado[uf], MtrCep[cep], MtrEmail[e-mail],{0}" &
            "       MtrPessoa[pessoa], MtrCpfCnpj[cpf/cnpj], FtmMatricula[matrícula], FtmEmpresa[empresa], FtmTipoUnidade[tipo], FtmVenctoMensalidade[dia],{0}" &
            "       MtrPlaca[placa], DfjUrl[qr code url], DfjUrlQrCode[qr code copia cola] from TB_DBT" &
            " inner join TB_FTM on FtmNumero=DbtDocumento{0}" &
            "       left  join TB_DFJ on DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
            "       inner join TB_MTR on MtrMatricula=FtmMatricula{0}" &
            "       where DbtTipo=2 and DbtSituacao=1 and DbtVrDebito>0.00{1}{2}"

End Class
