' Builds HTML fragments for one invoice at a time: a signed-receipt protocol and a bank payment
' slip. Each is appended to a caller-supplied StringBuilder, and a page separator goes between
' fragments. Both builders read the current invoice from shared fields (wFtrFatura, wFtrContrato,
' wFtrVrLiquido, the dates) and from the loaded records cCldCobranca, cCLD, cCTA and cFTR, so
' those must be set before each call. The counters wQtProtocolosHtml and wQtBoletosHtml decide
' whether a separator is needed, so a new batch must start them at zero. A separate routine
' converts a finished .html file into a .pdf, and the closing handlers save form settings or reset
' the screen.
Imports System.Text

Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    Enum EAcao
        RetirarBoletos = 1
        CancelarFatura = 2
    End Enum

    Enum EFaturasOuBoletos
        Selecione = 0
        Faturas = 1
        Boletos = 2
    End Enum

    ''' <summary>
    ''' Values 0 to 3 cover the four combinations of two yes/no options, voucher and Cc, with "Com"
    ''' before "Sem" in each pair.
    ''' </summary>
    Private Enum EFormato
        ComVoucherComCc = 0
        SemVoucherComCc = 1
        ComVoucherSemCc = 2
        SemVoucherSemCc = 3
    End Enum

    Enum EFtrSituacao
        Todas = 0
        EmAberto = 1
        Pagas = 2
        Acordo = 3
        EmCobranca = 4
        Prejuizo = 5
        Canceladas = 6
    End Enum

    Enum EPesquisarPor
        Contrato = 0
        Fatura = 1
    End Enum

    ''' <summary>
    ''' Fills the protocol template with the current invoice and customer, then appends the result
    ''' to ProtocolosHtml.
    ''' </summary>
    Private Sub FMontarProtocolo(Index As Integer, ProtocolosHtml As StringBuilder)
        ' Invoice numbers up to 999 are zero-padded to three digits, so 7 becomes "007". Larger
        ' numbers are grouped with the current culture's separator, so 12345 becomes "12,345" or
        ' "12.345".
        Dim NumeroDoc As String = If(wFtrFatura <= 999, wFtrFatura.ToString.PadLeft(3, "0"), Format(wFtrFatura, "###,##0"))
        ' A single template string in which bracketed tokens are placeholders. [CrLf] marks line
        ' breaks, and the [EmMaos…] and [Correio…] tokens wrap the hand-delivery block and the
        ' mailing block.
        Dim Html = New String() {"<[EmMaosI]table width='640' border='0' cellPadding='0' cellSpacing='0'>[CrLf][Banner]</table>[CrLf]<table[EmMaosF] width='640' border='0' cellPadding='0' cellSpacing='0'>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td colspan='3' align='center' class='numBanco' style='border:none '>[CrLf]			<span class='Tamanho10'><b>PROTOCOLO DE [Documento] [NumeroDoc]</b></span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'><b>Cliente: </b></span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>[Nome] ([FtrContrato])</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'><b>Endere&ccedil;o: </b></span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>[Endereco]</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>[Bairro] - [Cidade] - [Estado] - CEP: [Cep]</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'><b>Respons&aacute;vel: </b></span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>[Contato]</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'><b>Telefone: </b></span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>[Telefone]</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td align='left' class='numBanco' style='border:none '><span class='Tamanho10'>Emiss&atilde;o: [Emissao]</span></td>[CrLf]        <td align='center' class='numBanco' style='border:none '><span class='Tamanho10'>Vencimento: [Vencimento]</span></td>[CrLf]        <td align='right' class='numBanco' style='border:none '><span class='Tamanho10'>Valor: R$ [Valor]</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td align='left' class='numBanco' style='border:none '><span class='Tamanho10'>_____/_____/_____</span></td>[CrLf]        <td align='center' class='numBanco' style='border:none '><span class='Tamanho10'>_________________________</span></td>[CrLf]        <td align='right' class='numBanco' style='border:none '><span class='Tamanho10'>_________________________</span></td></tr>[CrLf]    <tr><td align='left' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td align='center' class='numBanco' style='border:none '><span class='Tamanho10'>Nome Leg&iacute;vel</span></td>[CrLf]        <td align='right' class='numBanco' style='border:none '><span class='Tamanho10'>Carimbo/Assinatura</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]    <tr><td class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td>[CrLf]        <td colspan='2' class='numBanco' style='border:none '><span class='Tamanho10'>&nbsp;</span></td></tr>[CrLf]</table[EmMaosF]>[CrLf]<[CorreioI]table width='500' border='0' style='border:none' cellPadding='3' cellSpacing='0'>[CrLf]    <tr><td style='border-right:none;border-bottom:none;width:100px' class='numBanco'<span class='Tamanho10'><b>Cliente:</b></span></td>[CrLf]        <td style='border-left:none;border-bottom:none' colspan='2' class='numBanco'<span class='Tamanho10'>[Nome] ([FtrContrato])</tr>[CrLf]    <tr><td style='border-top:none;border-right:none;border-bottom:none' class='numBanco'<span class='Tamanho10'><b>Endere&ccedil;o:</b></span></td>[CrLf]        <td style='border-top:none;border-left:none;border-bottom:none' colspan='2' class='numBanco'<span class='Tamanho10'>[Endereco]</tr>[CrLf]    <tr><td style='border-top:none;border-right:none;border-bottom:none' class='numBanco'<span class='Tamanho10'><b>&nbsp;</b></span></td>[CrLf]        <td style='border-top:none;border-left:none;border-bottom:none' colspan='2' class='numBanco'<span class='Tamanho10'>[Bairro] - [Cidade] - [Estado] - CEP: [Cep]</tr>[CrLf]    <tr><td style='border-top:none;border-right:none;border-bottom:none' class='numBanco'<span class='Tamanho10'><b>&nbsp;</b></span></td>[CrLf]        <td style='border-top:none;border-left:none;border-bottom:none' colspan='2' class='numBanco'<span class='Tamanho10'>&nbsp;</tr>[CrLf]    <tr><td style='border-top:none;border-right:none' class='numBanco'<span class='Tamanho10'><b>Respons&aacute;vel:</b></span></td>[CrLf]        <td style='border-top:none;border-left:none' colspan='2' class='numBanco'<span class='Tamanho10'>[Contato]</tr>[CrLf]</table[CorreioF]>[CrLf]"}
        ' The counter is incremented before appending, so the first protocol in a batch sees 1 and
        ' gets no separator in front of it.
        wQtProtocolosHtml += 1

        ' [CrLf] is expanded first and the data fields after it. Text fields go through
        ' FAcentosHtml, while state, postal code, contract number and dates are inserted as they
        ' are. Amounts use two decimals, so 1234.5 becomes "1,234.50" in a culture that uses a
        ' comma for grouping.
        wProtocoloHtml = Html(0) _
            .Replace("[CrLf]", vbNewLine) _
            .Replace("[Banner]", FAcentosHtml(lBanner(wFtrEmpresa))) _
            .Replace("[Logo]", wLogo) _
            .Replace("[Documento]", "FATURA") _
            .Replace("[NumeroDoc]", NumeroDoc) _
            .Replace("[Nome]", FAcentosHtml(cCldCobranca.Nome)) _
            .Replace("[FtrContrato]", wFtrContrato) _
            .Replace("[Endereco]", FAcentosHtml(cCldCobranca.EnderecoNumeroCompl)) _
            .Replace("[Bairro]", FAcentosHtml(cCldCobranca.Bairro)) _
            .Replace("[Cidade]", FAcentosHtml(cCldCobranca.Cidade)) _
            .Replace("[Estado]", cCldCobranca.Estado) _
            .Replace("[Cep]", cCldCobranca.Cep) _
            .Replace("[Contato]", FAcentosHtml(cCLD.Contato)) _
            .Replace("[Telefone]", FAcentosHtml(cCLD.Telefone)) _
            .Replace("[Emissao]", wFtrFaturamento) _
            .Replace("[Vencimento]", wFtrVencimento) _
            .Replace("[Valor]", Format(wFtrVrLiquido, "###,###,##0.00")) _
            .Replace("[ImgSrc]", wImgSrc) _
            .Replace("{0}", vbNewLine)

        ' All four markers are replaced with empty strings, so "<[EmMaosI]table" becomes "<table"
        ' and "</table[EmMaosF]>" becomes "</table>". Both the hand-delivery block and the mailing
        ' block stay in the output.
        Dim wEmMaosI As String = ""
        Dim wEmMaosF As String = ""
        Dim wCorreioI As String = ""
        Dim wCorreioF As String = ""

        wProtocoloHtml = wProtocoloHtml _
            .Replace("[EmMaosI]", wEmMaosI) _
            .Replace("[EmMaosF]", wEmMaosF)

        wProtocoloHtml = wProtocoloHtml _
            .Replace("[CorreioI]", wCorreioI) _
            .Replace("[CorreioF]", wCorreioF)

        ' This relies on [Documento] having already been replaced with "FATURA" above. If that
        ' replacement happened later, the title search would find nothing.
        If wFtrPrevia Then _
            wProtocoloHtml = wProtocoloHtml _
            .Replace("PROTOCOLO DE FATURA", "PROTOCOLO DE PR&Eacute;VIA DE FATURA")

        ' The separator "<footer /><br />" is added only in front of the second and later
        ' protocols.
        ProtocolosHtml.Append(If(wQtProtocolosHtml = 1, "", "<footer /><br />") & wProtocoloHtml)
    End Sub

    ''' <summary>
    ''' Computes the slip's bank fields, value, due date, barcode and instructions, then fills
    ''' BoletoHtml and appends it to BoletosHtml. If the account's bank code is not known, it shows
    ''' an alert, closes the form and appends nothing.
    ''' </summary>
    Private Sub FMontarBoleto(Index As Integer, BoletosHtml As StringBuilder)
        ' lBancoNumero and lBancoNumeroDv are parallel lists: the index found here is also used to
        ' read the bank's check digit.
        Dim wBanco As Integer = lBancoNumero.IndexOf(cCTA.BcoCodigo.ToString)

        If wBanco < 0 Then
            FSemErrosAlertas(String.Format("Conta {0} com código de banco não previsto: {1}", cCTA.Conta, cCTA.BcoCodigo), "")
            Me.Close()
            Exit Sub
        End If

        Dim wNumeroBanco As String = lBancoNumero(wBanco).ToString.PadLeft(3, "0")
        Dim wNumeroBancoDv As String = lBancoNumeroDv(wBanco)
        Dim wAgencia As String = cCTA.Agencia
        Dim wAgenciaDv As String = cCTA.AgenciaDc
        Dim wConta As String = cCTA.BcoConta
        Dim wContaDv As String = cCTA.BcoContaDc
        ' Only the first wallet code is used: the part before the first comma, then the part
        ' before the first slash. For example, "17/019,18" gives "17".
        Dim wCarteira As String = cCTA.Carteiras.Split(",")(0).Split("/")(0)
        Dim wCodCliente As String = cCTA.Cobranca
        Dim wEspecieTitulo As String = "FATURA"
        ' Formatting comes before padding, so 7 gives "007" and 1234 gives "1,234", which is
        ' already longer than three characters and is not padded.
        Dim wNumeroDocumento = Format(wFtrFatura, "###,##0").PadLeft(3, "0")
        Dim wNomeCedente As String = cCTA.CedenteNome & " - " & cCTA.CedenteCpfCnpjMask
        Dim wCodigoCedente As String = FAgenciaCodigoCedente(wNumeroBanco, wAgencia, wAgenciaDv, wConta, wContaDv, wCodCliente)
        ' The document kind is chosen from cCtaRegistro's bank code, not from cCTA's: "DP" for 637
        ' and "RC" for any other code.
        Dim wEspecieDocumento = If(cCtaRegistro.BcoCodigo = 637, "DP", "RC")
        Dim wAceite As String = "9"
        Dim wNomeMoeda As String = "R$"
        ' Despite their names, wPcMulta and wPcMora hold money amounts: the net value times the
        ' rate, rounded to cents.
        Dim wPcMulta As Decimal = FRound(wFtrVrLiquido * wFtrPcMulta, 2)
        Dim wPcMora As Decimal = FRound(wFtrVrLiquido * wFtrPcMora, 2)
        ' Late charge is the fine plus the daily interest times the days from due date to payment
        ' date. Example: net 1000.00, fine 0.02 and interest 0.00033 give 20.00 + 0.33 × 10 days =
        ' 23.30. With no payment date, or one not after the due date, there is no charge.
        Dim wValorPagamentoReal As Decimal = If(PagamentoTxt.Text = "" OrElse CDate(PagamentoTxt.Text) <= CDate(wFtrVencimento), 0, FRound(wPcMulta + wPcMora * (CDate(PagamentoTxt.Text) - CDate(wFtrVencimento)).Days, 2))
        ' Continuing the example in the existing comment, a net value of 1000.00 becomes a slip
        ' value of 1023.30. With no payment date, the value stays the net amount. CDate on text
        ' that cannot be read as a date throws an exception.
        Dim wValor As Decimal = FRound(wFtrVrLiquido + wValorPagamentoReal, 2)
        ' When a payment date is given, it replaces the due date. The barcode and the printed due
        ' date then both carry that date and the value that includes the late charge.
        Dim wDataVencimento As String = If(PagamentoTxt.Text = "", wFtrVencimento, PagamentoTxt.Text)
        Dim wTarifaBoleto As String = ""
        Dim wNossoNumero As String = FNossoNumero(wNumeroBanco, wAgencia, wConta, wCarteira, wFtrFatura, wCodCliente)
        Dim wInstrucoes As String
        ' Without a payment date, the instructions state the fine and the daily interest amount.
        ' With a payment date, they state that the slip must not be accepted after that date.
        If PagamentoTxt.Text = "" Then
            wInstrucoes = String.Format("&nbsp;- ap&oacute;s o vencimento cobrar multa de R$ {1} mais mora di&aacute;ria de R$ {2}<br />{0}", vbNewLine, Format(wPcMulta, "###,##0.00"), Format(wPcMora, "###,##0.00"))
        Else
            wInstrucoes = String.Format("&nbsp;- N&atilde;o receber ap&oacute;s {0}", wDataVencimento)
        End If
        ' The fee line is added only when the main-window setting is on and the invoice has a
        ' positive slip fee. Otherwise wTarifaBoleto stays empty and adds nothing to the
        ' description.
        If MDIPrincipal.EmitirFaturaNfSubtraindoTarifaBoleto And cFTR.TarifaBoleto > 0 Then _
            wTarifaBoleto = String.Format("&nbsp;- Tarifa boleto banc&aacute;rio {0}<br />", FdecimalMask(cFTR.TarifaBoleto, True, True, 0))
        ' Placeholders: {0} is a line break, {1} the document number, {2} the issue date, {3} the
        ' optional fee line and {4} the instructions. The instructions therefore appear here and
        ' again in [Instrucoes].
        Dim wDescricao As String = String.Format("<br />&nbsp;- Cobran&ccedil;a de servi&ccedil;os de t&aacute;xi referente a fatura {1}<br />{0}&nbsp;- Fatura emitida em {2}<br />{0}{3}{4}&nbsp;- N&atilde;o ser&aacute; considerado pagamento em cr&eacute;dito banc&aacute;rio sem pr&eacute;via autoriza&ccedil;&atilde;o<br /><br />", vbNewLine, wNumeroDocumento, wFtrFaturamento, wTarifaBoleto, wInstrucoes)
        Dim wCodigoBarras As String = FCodigoBarras(wNumeroBanco, wAceite, wDataVencimento, wValor, wCarteira, wCodCliente, wNossoNumero, wAgencia, wConta, wContaDv)
        ' The typeable line is derived from the barcode string itself, so both always encode the
        ' same bank, date, value and our-number data.
        Dim wLinhaDigitavel As String = FLinhaDigitavel(wCodigoBarras)
        Dim wCodigoBarrasImpressao As String
        ' The same barcode is rendered either as text for a barcode font or as a GIF image,
        ' depending on UtilizarFonteCiaItft.
        If UtilizarFonteCiaItft Then _
            wCodigoBarrasImpressao = FCodigoBarrasCiaitft(wCodigoBarras) _
            Else wCodigoBarrasImpressao = FCodigoBarrasGif(wCodigoBarras)

        ' This is incremented before appending, so the first slip of a batch gets no separator.
        ' Unlike the protocol counter, it is skipped when the bank code is unknown.
        wQtBoletosHtml += 1

        ' The banner's image size is changed by exact text match: only an img tag written exactly
        ' as width="464" height="132" is shrunk to width 200. Contract numbers up to 99 are
        ' padded, so 42 becomes "(042)". The address leaves out a zero number and an empty
        ' complement, for example "Rua A, 10 - Sala 2" or just "Rua A".
        wBoletoHtml = BoletoHtml _
            .Replace("[Banner]", lBanner(wFtrEmpresa).Replace("img width=""464"" height=""132""", "img width=""200""")) _
            .Replace("[Logo]", wLogo) _
            .Replace("[Documento]", wEspecieTitulo) _
            .Replace("[NomeCedente]", FAcentosHtml(wNomeCedente)) _
            .Replace("[DataVcto]", wDataVencimento) _
            .Replace("[CodCedente]", wCodigoCedente) _
            .Replace("[NumeroDoc]", wNumeroDocumento) _
            .Replace("[NossoNumero]", wNossoNumero) _
            .Replace("[Valor]", Format(wValor, "###,###,##0.00")) _
            .Replace("[Descricao]", wDescricao) _
            .Replace("[Nome]", FAcentosHtml(cCldCobranca.Nome) & String.Format(" ({0})", If(wFtrContrato <= 99, wFtrContrato.ToString.PadLeft(3, "0"), wFtrContrato))) _
            .Replace("[Endereco]", FAcentosHtml(cCldCobranca.Endereco & If(cCldCobranca.Numero = 0, "", String.Format(", {0}", cCldCobranca.Numero)) & If(cCldCobranca.Compl = "", "", String.Format(" - {0}", cCldCobranca.Compl)))) _
            .Replace("[Bairro]", FAcentosHtml(cCldCobranca.Bairro)) _
            .Replace("[Cidade]", FAcentosHtml(cCldCobranca.Cidade)) _
            .Replace("[Estado]", cCldCobranca.Estado) _
            .Replace("[Cep]", cCldCobranca.Cep) _
            .Replace("[Banco]", wNumeroBanco) _
            .Replace("[BancoDv]", wNumeroBancoDv) _
            .Replace("[LinhaDigitavel]", wLinhaDigitavel) _
            .Replace("[DataDoc]", Today.ToShortDateString) _
            .Replace("[EspecieDoc]", wEspecieDocumento) _
            .Replace("[Carteira]", wCarteira) _
            .Replace("[NomeMoeda]", wNomeMoeda) _
            .Replace("[Instrucoes]", wInstrucoes) _
            .Replace("[CpfCnpj]", cCldCobranca.CpfCnpjMask) _
            .Replace("[CodigoBarrasImpressao]", wCodigoBarrasImpressao) _
            .Replace("[ImgSrc]", wImgSrc) _
            .Replace("{0}", vbNewLine)

        BoletosHtml.Append(If(wQtBoletosHtml = 1, "", "<footer /><br />") & wBoletoHtml)
        ' This counts only slips actually appended, because the unknown-bank path exits before
        ' reaching it.
        wQtBoletosBancarios += 1
    End Sub

    ''' <summary>
    ''' Converts an .html file into a .pdf next to it and returns a message string. On success it
    ''' returns wStatus cleared to ""; only the failure path puts a message in it here.
    ''' </summary>
    Private Function FDinkToPdf(Optional wHtmlFile_UTF8 As String = "") As String
        ' The start time is kept so that the message shown after conversion can report the start
        ' and end times as HH:mm:ss.
        Dim wDateBegin As Date = Now
        wStatus = ""
        Try
            ' These validation messages are returned directly and never stored in wStatus, which
            ' was cleared just above.
            If wHtmlFile_UTF8 = "" Then Return "Não foi informado o nome do arquivo"
            ' The extension check ignores case, so ".HTML" is accepted, but ".htm" is rejected.
            If Not wHtmlFile_UTF8.ToLower.EndsWith(".html") Then Return "O arquivo precisa ser .HTML"
            If Not System.IO.File.Exists(wHtmlFile_UTF8) Then Return "Arquivo não encontrato"

            Dim wConverter As DinkToPdf.Contracts.IConverter = New DinkToPdf.SynchronizedConverter(New DinkToPdf.PdfTools())
            ' The last five characters, ".html", are swapped for ".pdf". For example,
            ' "C:\F\123.html" becomes "C:\F\123.pdf", in the same folder.
            Dim wPdfFile As String = wHtmlFile_UTF8.Substring(0, wHtmlFile_UTF8.Length - 5) & ".pdf"
            Dim wDinkToPdf As New DinkToPdf.HtmlToPdfDocument
            With wDinkToPdf.GlobalSettings
                .ColorMode = DinkToPdf.ColorMode.Color
                .Orientation = DinkToPdf.Orientation.Portrait
                .PaperSize = DinkToPdf.PaperKind.A4
                .Out = wPdfFile
            End With
            ' The file is read as UTF-8 and the page default encoding is also UTF-8, so accented
            ' text in the HTML is decoded the same way at both steps.
            wDinkToPdf.Objects.Add(
                New DinkToPdf.ObjectSettings() With {
                    .PagesCount = True,
                    .HtmlContent = IO.File.ReadAllText(wHtmlFile_UTF8, Encoding.UTF8),
                    .WebSettings = New DinkToPdf.WebSettings With {
                        .DefaultEncoding = "UTF-8"
                    }
                })
            ' The PDF is written to the path set in GlobalSettings.Out. A failure here, or while
            ' reading the file, lands in the Catch block below.
            wConverter.Convert(wDinkToPdf)

            FMsg(String.Format("{0} a {1}", Format(wDateBegin, "HH:mm:ss"), Format(Now, "HH:mm:ss")), MessageBoxIcon.Exclamation)

        Catch ex As Exception
            ' Any exception gives the same fixed message, and the exception itself is not passed
            ' back to the caller.
            wStatus = "Não foi possível gerar o PDF"
        End Try
        Return wStatus
    End Function

    ''' <summary>
    ''' The selected company index and the invoice folder are saved as one "|"-joined string, for
    ''' example "2|C:\Faturas".
    ''' </summary>
    Private Sub FRMFTRC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, String.Format("{0}|{1}", EmpresaCbx.SelectedIndex, wPastaFaturas))
    End Sub

    ''' <summary>
    ''' While the invoice grid is visible, the exit button resets the screen through Inicializar
    ''' instead of closing. The form closes only when the grid is hidden.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If DvwFaturas.Visible Then _
            Inicializar() _
        Else Me.Close()
    End Sub
End Class
