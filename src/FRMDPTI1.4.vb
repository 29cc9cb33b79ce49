' Builds an HTML payment receipt for one deposit and emails it over SMTP, with handlers for the
' depositor text box and its pick-list grid. EnviarEmail runs a query that fills the grid with the
' deposit's rides. It totals the rides from that grid, then fills a header template, one row
' template per ride and a footer template, choosing among three table layouts by a stored setting.
' The result goes out through a MailMessage and SmtpClient built from the company's mail settings.
' Its return value is empty on success or when no recipient is given, and carries error text
' otherwise.
Imports System.Net.Mail
Imports System.Text

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level flags; EnviarEmail is Shared and takes parameters with the same names, so inside
    ''' it those names refer to the parameters, not to these fields.
    ''' </summary>
    Dim MotoristasDeTerceiros, EmailComHorarioNasCorridas, OmitirNumeroDeContrato As Boolean
    ''' <summary>
    ''' Read inside EnviarEmail through the form's default instance (My.Forms.FRMDPTI1), so it
    ''' chooses the footer's discount label.
    ''' </summary>
    Dim ValorBrutoNoRecibo As Boolean
    Public Shared cDPT As DPT

    ''' <summary>
    ''' Fills Dvw with the deposit's rides, builds the receipt and sends it, prompting for the
    ''' recipient when SolicitarDestinatario is set. Returns "" on success, on an empty recipient,
    ''' or when the grid fill fails; otherwise "E-mail incorreto", a send error, or "ERRO: ..." from
    ''' the outer handler.
    ''' </summary>
    Public Shared Function EnviarEmail(ByRef Dvw As DataGridView,
                                       ByRef cDPT As DPT,
                                       ByVal wEmailDestinatario As String,
                                       ByVal MotoristasDeTerceiros As Boolean,
                                       ByVal SolicitarDestinatario As Boolean,
                                       ByVal EmailComHorarioNasCorridas As Boolean,
                                       ByVal OmitirNumeroDeContrato As Boolean,
                                       Optional ByVal wCampoQru As String = "",
                                       Optional ByVal wPrestador As String = "",
                                       Optional ByVal wTituloReciboEmail As String = "") As String
        Dim UtilizarDadosDeLDPnoRecibo As Boolean
        Dim wRet As String = ""
        Dim wQrv, wSql As String
        Dim wEmailList() As String
        Dim wEmpresa As Integer
        Dim wEmp, wPref, wData, wHora, wQRU, wVoucher, wTit1, wTit, wBody, wRecibo As String
        ' Picks layout 1, 2 or 3; slot 0 of each template array is the working copy taken from
        ' that slot, and a setting of 0 leaves every template empty.
        Dim Seleção As Integer = FInteiro(FOcrSelect("FRMDPTI1-modelo email/recibo"))
        ' Document text is looked up only for depositor type 1 and is appended after the table at
        ' the end of the body.
        Dim wMtrDocumentos As String = If(cDPT.TpDepositante = 1, FTexto(FSqlExecuteScalar($"select dbo.fMtrDocumentos({cDPT.Matricula})"), 0), "")
        Dim cCorridasCab As String() = {"", "", "", ""}
        Dim cCorridas As String() = {"", "", "", ""}
        Dim cCorridasRod As String() = {"", "", "", ""}
        ' Column counts per layout (8, 8, 6), used as the colspan of the three title rows so they
        ' span the whole table.
        Dim Coll As Integer() = {0, 8, 8, 6}
        ''
        cCorridasCab(1) = "                <tr><th>Data</th><th>Hora</th><th>QRU</th><th>Pref</th><th>Valor</th><th>Desc</th><th>Taxa</th><th style='text-align: left'>empresa</th></tr>"
        cCorridasCab(2) = "                <tr><th>voucher</th><th>data</th><th>qru</th><th>pref</th><th>bruto</th><th>desc</th><th>líquido</th><th style='text-align: left'>Empresa</th></tr>"
        cCorridasCab(3) = "                <tr><th>voucher</th><th>data</th><th>qru</th><th>pref</th><th>valor</th><th style='text-align: left'>empresa</th></tr>"
        ''
        cCorridas(1) = "                <tr><td class='c' style='width: 60px;'>[data]</td><td class='c'>[hora]</td><td class='d'>[qru]</td><td class='d'>[prefixo]</td><td class='d'>[vr.corrida]</td><td class='d'>[vr.desc]</td><td class='d'>[vr.taxa]</td><td class='e'>[empresa]</td></tr>[L]"
        cCorridas(2) = "                <tr><td class='d'>[voucher]</td><td class='c' style='width: 60px;'>[data]</td><td class='d'>[qru]</td><td class='d'>[prefixo]</td><td class='d'>[vr.corrida]</td><td class='d'>[vr.taxa]</td><td class='d'>[vr.líquido]</td><td class='e'>[empresa]</td></tr>[L]"
        cCorridas(3) = "                <tr><td class='d'>[voucher]</td><td class='c' style='width: 60px;'>[data]</td><td class='d'>[qru]</td><td class='d'>[prefixo]</td><td class='d'>[vr.corrida]</td><td class='e'>[empresa]</td></tr>[L]"
        ''
        cCorridasRod(1) = "                <tr><td class='d' colspan='4'>[QtBoletos] corrida[''/s]</td><td class='d' colspan='2'>bruto</td><td class='d'>[VrBoletos]</td><td /><td /></tr>[L]" &
                          "                <tr><td class='d' colspan='4'>&nbsp;</td><td class='d' colspan='2'>desconto</td><td class='d'>[vr.desc.MOT]</td><td /><td /></tr>[L]" &
                          "                <tr><td class='d' colspan='4'>[PcBoletos]</td><td class='d' colspan='2'>taxa</td><td class='d'>[TxBoletos]</td><td /><td /></tr>[L]" &
                          "                <tr><td class='d' colspan='4'>[DtVencimento]</td><td class='d' colspan='2'>líquido</td><td class='d'>[VrDeposito]</td><td /><td /></tr>[L]"
        ' [desconto], [PcBoletos], [TxBoletos] and [VrDeposito] survive the header pass and are
        ' filled only after the ride loop, once the totals are known.
        cCorridasRod(2) = "                <tr><td class='d' colspan='4'>[QtBoletos] corrida[''/s]</td><td class='d' colspan='2'>bruto</td><td class='d'>[VrBoletos]</td><td /><td /></tr>[L]" &
                          "                <tr><td class='d' colspan='4'>[PcBoletos]</td><td class='d' colspan='2'>[desconto]</td><td class='d'>[TxBoletos]</td><td /><td /></tr>[L]" &
                          "                <tr><td class='d' colspan='4'>[DtVencimento]</td><td class='d' colspan='2'>líquido</td><td class='d'>[VrDeposito]</td><td /><td /></tr>[L]"
        cCorridasRod(3) = "                <tr><td class='d' colspan='2'>[QtBoletos] corrida[''/s]</td><td class='d' colspan='2'>total</td><td class='d'>[VrBoletos]</td><td>&nbsp;</td></tr>[L]"
        ' [L] is expanded in the working copies here so the later Replace chains never see it
        ' inside them.
        cCorridasCab(0) = cCorridasCab(Seleção).Replace("[L]", vbNewLine)
        cCorridas(0) = cCorridas(Seleção).Replace("[L]", vbNewLine)
        cCorridasRod(0) = cCorridasRod(Seleção).Replace("[L]", vbNewLine)
        ''
        Coll(0) = Coll(Seleção)
        ''
        Dim Style As String = "            </tbody>[L]        </table>[L][MtrDocumentos]    </body>[L]</html>[L]".
                Replace("[L]", vbNewLine).
                Replace("[MtrDocumentos]", If(wMtrDocumentos = "", "", $"{vbNewLine}      {wMtrDocumentos}"))
        Dim wPerfil, wIx As Integer
        ' Parallel lists indexed by first appearance of a profile: entry i of every list belongs
        ' to wPerfis(i).
        Dim wPerfis As New List(Of Integer)
        Dim wPcs As New List(Of String)
        Dim wBruto As New List(Of Decimal)
        Dim wDescs As New List(Of Decimal)
        ' Gets one rate per new profile in the first loop, then any rate not yet present in the
        ' second loop, so it can hold the same rate more than once.
        Dim wPcGrupos As New List(Of Decimal)
        Dim wTaxas As New List(Of Decimal)
        Dim wPcTaxa, wVrCorrida, wVrDescMot As Decimal
        ' History code that selects which TB_LDP entries are summed into wVrLDP.
        Dim wLdp As Integer = 233
        Dim wVrLDP As Decimal = 0
        Dim wVrTaxa, wVrLiquido, wTotalTaxa As Decimal
        Dim wGx As Integer
        Dim wPcTexto, cPcTaxas, cTaxas, cDepositado As String
        Dim wSomarViewCol() As Decimal
        ' Indexes into wSomarViewCol, matching the column order passed to FDvwSoma.
        Dim wViewCorrida As Byte = 0
        Dim wViewDescBB As Byte = 1
        Dim wViewTaxa As Byte = 2
        Dim wViewLiquido As Byte = 3
        Try
            UtilizarDadosDeLDPnoRecibo = FBoolean(FOcrSelect("FRMDPTI1-Utilizar dados de LDP nos recibos por e-mail"))
            ' The LDP sum is added to the footer's discount figure and subtracted from the
            ' deposited value; it stays 0 when the setting is off.
            If UtilizarDadosDeLDPnoRecibo Then wVrLDP = Fdecimal(FSqlExecuteScalar($"select sum(LdpValor) from TB_LDP where LdpDeposito={cDPT.Deposito} and LdpHistorico={wLdp}"))
            If MotoristasDeTerceiros And cDPT.TpDepositante = 1 Then
                wQrv = FTexto(FSqlExecuteScalar("select MtrPrefixoQru from TB_MTR where MtrMatricula=" & cDPT.Matricula), 0)
                ' "*" means the driver has no QRU prefix, so the subject gets no prefix. Otherwise
                ' it is padded to three digits, e.g. "7" becomes "Pref 007 ".
                wQrv = If(wQrv = "*", "", $"Pref {wQrv.PadLeft(3, "0"c)} ")
            Else
                ' Without a third-party driver prefix, the subject starts with the company trade
                ' name, then "Pref" for depositor type 1 or "CT" otherwise, then the prefix.
                wQrv = $"{lEmpresaDados(cDPT.Empresa).NomeFantasia} {If(cDPT.TpDepositante = 1, "Pref", "CT")} {cDPT.PrefixoStr} "
            End If
            ' The company found here supplies only the logo; sender and SMTP settings come from
            ' cDPT.Empresa.
            wSql = String.Format(wSelectEmpresa, vbNewLine, FSqlNumeric(cDPT.Deposito, ",", True))
            wEmpresa = FInteiro(FSqlExecuteScalar(wSql))
            If wCampoQru = "" Then wCampoQru = "CrfQru"
            wTit1 = If(wPrestador = "", "", $"<span style='font-size: 12px;'>{wPrestador}</span>")
            wTit = If(wTituloReciboEmail = "", If(MotoristasDeTerceiros, "Demonstrativo de crédito", "Recibo de depósito de voucher"), wTituloReciboEmail)
            ' Column aliases are the names the grid loops read. The ride value falls back from
            ' driver value to ride value. Net is that value minus discount and fee, with nulls as
            ' 0. The contract number is appended to the company name unless omitted, and profile
            ' falls back to the deposit's profile.
            wSql = $"select CrfVoucher[voucher], CrfData[data], convert(varchar(5), CrfInicio, 108)[hora], {wCampoQru}[qru], CrfPrefixo[prefixo], CrfPrefixoQru[prefixo qru],{vbNewLine}       isnull(CrfVrMotorista, CrfVrCorrida)[vr.corrida], CrfVrDesconto[vr.desc.MOT], CrfVrTaxa[vr.taxa], CrfPcTaxa[% taxa],{vbNewLine}       isnull(CrfVrMotorista, CrfVrCorrida)-IsNull(CrfVrDesconto, 0.00)-IsNull(CrfVrTaxa, 0.00)[vr.líquido], isnull(EprNomeFantasia, EprNome){If(OmitirNumeroDeContrato, "", "+' '+ltrim(str(CrfContrato))")}[empresa],{vbNewLine}       isnull(CrfPerfil, DptPerfil)[perfil] from TB_CRF{vbNewLine}       left join TB_CLD on CldContrato=CrfContrato{vbNewLine}       left join TB_EPR on EprEmpresa=CldEmpresa{vbNewLine}       left join TB_DPT on DptDeposito=CrfDeposito{vbNewLine}       where CrfDeposito={cDPT.Deposito} order by CrfData, CrfInicio, CrfQru"
            ' A failed fill returns "" here, the same value a successful send returns.
            If Not FDvwFill(Dvw.FindForm, Dvw, {"", wSql, "", "", "", "False"}) Then Return wRet

            ' Groups rides by profile, keeping the first rate seen for each. Example: rides with
            ' profiles 4, 4, 7 give groups (1) and (2), with bruto summed per group.
            For k As Integer = 0 To Dvw.Rows.Count - 1
                wPerfil = FInteiro(Dvw("perfil", k).Value)
                wVrCorrida = Fdecimal(Dvw("vr.corrida", k).Value)
                wVrDescMot = Fdecimal(Dvw("vr.desc.MOT", k).Value)
                wPcTaxa = Fdecimal(Dvw("% taxa", k).Value)
                wVrTaxa = Fdecimal(Dvw("vr.taxa", k).Value)
                wIx = wPerfis.IndexOf(wPerfil)
                If wIx < 0 Then
                    wPerfis.Add(wPerfil)
                    wIx = wPerfis.Count - 1
                    wPcs.Add($"({wIx + 1}) {Format(wPcTaxa, "##0.00")}%")
                    wBruto.Add(0)
                    wDescs.Add(0)
                    wTaxas.Add(0)
                    wPcGrupos.Add(wPcTaxa)
                End If
                wBruto(wIx) += wVrCorrida
                wDescs(wIx) += wVrDescMot
                wTaxas(wIx) += wVrTaxa
            Next
            ' Column totals in the order vr.corrida, vr.desc.MOT, vr.taxa, vr.líquido; only the
            ' discount total is used below.
            wSomarViewCol = FDvwSoma(Dvw, {"vr.corrida", "vr.desc.MOT", "vr.taxa", "vr.líquido"}, "", "")
            ' [col] and [CorridasRod] are replaced first, so the footer's [QtBoletos], [''/s],
            ' [VrBoletos] and [DtVencimento] are filled by this same chain. Example for [''/s]: 1
            ' boleto plus 0 from the other source gives "1 corrida", while 3 give "3 corridas".
            wRecibo = ("<!DOCTYPE html>[L]<html lang='pt-BR'>[L]    <head>[L]        <meta charset='utf-8' />[L]        <title>JalviRen.example</title>[L]        <style>[L]" &
                       "            table {table-layout: fixed; border-collapse: collapse;}[L]" &
                       "            th    {border-bottom: 1px solid #BBBBBB; padding: 2px; background-color: lightgrey; font-weight: bold;}[L]" &
                       "            td    {border-bottom: 1px solid #BBBBBB; padding: 2px;}[L]" &
                       "            tfoot {background-color: lightgrey; font-weight: bold;}[L]" &
                       "            *" & vbTab & "   {font-family: Arial; font-size: 8.5pt;}[L]" &
                       "            *.e   {text-align: left;}[L]" &
                       "            *.c   {text-align: center;}[L]" &
                       "            *.d   {text-align: right;}[L]" &
                       "            *.n   {font-weight: bold;}[L]" &
                       "            *.a   {color: blue;}[L]" &
                       "            *.v   {color: red;}[L]" &
                       "        </style>[L]    </head>[L]    <body>[L]        <table>[L]            <thead>[L]" &
                       "                <tr style='text-align: center;'><td colspan='[col]' class='a n'><img src='[UrlLogo]' width='200px' />[CabPrestador]</td></tr>[L]" &
                       "                <tr style='text-align: center;'><td colspan='[col]' class='a n'><span style='font-size: 12px;'>[CabDocumento] nr [deposito]</span></td></tr>[L]" &
                       "                <tr style='text-align: center;'><td colspan='[col]' class='a n'><span style='font-size: 12px;'>Emissão [emissão] - Vencimento [vencimento]</span></td></tr>[L]" &
                       "[CorridasCab][L]            </thead>[L]            <tfoot>[L][CorridasRod]            </tfoot>[L]            <tbody>[L]").
                Replace("[col]", Coll(0)).
                Replace("[CorridasRod]", cCorridasRod(0)).
                Replace("[L]", vbNewLine).
                Replace("[UrlLogo]", lEmpresaDados(wEmpresa).UrlLogo).
                Replace("[CabPrestador]", wTit1).
                Replace("[CabDocumento]", wTit).
                Replace("[deposito]", FInteiroMask(cDPT.Deposito, 0, False).PadLeft(3, "0"c)).
                Replace("[emissão]", Now.Date.ToShortDateString).
                Replace("[vencimento]", cDPT.DtVencimento.ToShortDateString).
                Replace("[CorridasCab]", cCorridasCab(0)).
                Replace("[QtBoletos]", FInteiroMask(cDPT.QtBoletos + cDPT.QtWappa, 0, False)).
                Replace("[''/s]", If(cDPT.QtBoletos + cDPT.QtWappa = 1, "", "s")).
                Replace("[VrBoletos]", FdecimalMask(cDPT.VrBoletos + cDPT.VrWappa, True, False, 0)).
                Replace("[DtVencimento]", Format(cDPT.DtVencimento, "dd/MM/yyyy"))
            wBody = wRecibo
            ' Appends one filled row per grid row, in the query's order of date, start time and
            ' QRU.
            For k As Integer = 0 To Dvw.RowCount - 1
                ' A missing voucher becomes &nbsp; so the cell still renders.
                wQRU = FInteiroMask(Dvw("qru", k).Value, 0, False)
                wVoucher = FStringDefault(FInteiroMask(Dvw("voucher", k).Value, 0, False), "&nbsp;")
                ' A null date becomes a blank cell; otherwise only day and month are shown.
                wData = If(IsDBNull(Dvw("data", k).Value), "&nbsp;", Format(Dvw("data", k).Value, "dd/MM"))
                wHora = FTexto(Dvw("hora", k).Value, 0)
                ' Third-party mode shows the QRU prefix column instead of the ride prefix,
                ' left-padded to three characters.
                wPref = FTexto(Dvw(If(MotoristasDeTerceiros, "prefixo qru", "prefixo"), k).Value, 0).PadLeft(3, "0"c)
                wVrCorrida = Fdecimal(Dvw("vr.corrida", k).Value)
                wVrDescMot = Fdecimal(Dvw("vr.desc.MOT", k).Value)
                wVrTaxa = Fdecimal(Dvw("vr.taxa", k).Value)
                wVrLiquido = Fdecimal(Dvw("vr.líquido", k).Value)
                ' Running fee total, used for the footer only when the deposit has no stored rate.
                wTotalTaxa += Fdecimal(Dvw("vr.taxa", k).Value)
                wPcTaxa = Fdecimal(Dvw("% taxa", k).Value)
                wGx = wPcGrupos.IndexOf(wPcTaxa)
                If wGx < 0 Then wPcGrupos.Add(wPcTaxa)
                ' PadRight makes Substring safe on names shorter than 20 characters; longer names
                ' are cut to 20.
                wEmp = FTexto(Dvw("empresa", k).Value, 0).PadRight(20).Substring(0, 20).Trim
                ' Placeholders a layout lacks are simply not found, so one chain serves all three
                ' layouts.
                wBody &= cCorridas(0).
                    Replace("[hora]", wHora).
                    Replace("[voucher]", wVoucher).
                    Replace("[data]", wData).
                    Replace("[qru]", wQRU).
                    Replace("[prefixo]", wPref).
                    Replace("[vr.corrida]", FdecimalMask(wVrCorrida, True, False, 0)).
                    Replace("[vr.desc]", FdecimalMask(wVrDescMot, True, False, 0)).
                    Replace("[vr.taxa]", FdecimalMask(wVrTaxa, True, False, 0)).
                    Replace("[vr.líquido]", FdecimalMask(wVrLiquido, True, False, 0)).
                    Replace("[empresa]", wEmp)
            Next
            wPcTexto = ""
            ' With five or fewer entries, each is written followed by "% "; with six or more the
            ' text becomes "obs: taxa variada".
            If wPcGrupos.Count <= 5 Then
                For k As Integer = 0 To wPcGrupos.Count - 1
                    wPcTexto = wPcTexto & wPcGrupos(k).ToString & "% "
                Next k
            Else
                wPcTexto = "obs: taxa variada"
            End If
            ' With no stored rate, the fee and deposit come from the rows. Example: boletos 500,
            ' other source 0, fees 40 and LDP 10 give 450 deposited. Otherwise the stored fee
            ' totals and VrDeposito less LDP are used.
            If cDPT.PcBoletos = 0 Then
                cPcTaxas = wPcTexto
                cTaxas = FdecimalMask(wTotalTaxa, True, False, 0)
                cDepositado = FdecimalMask(cDPT.VrBoletos + cDPT.VrWappa - wTotalTaxa - wVrLDP, True, False, 0)
            Else
                cPcTaxas = wPcTexto.Trim
                cTaxas = FdecimalMask(cDPT.TxBoletos + cDPT.TxWappa, True, False, 0)
                cDepositado = FdecimalMask(cDPT.VrDeposito - wVrLDP, True, False, 0)
            End If
            ' Fills the footer placeholders left from the header pass; the discount figure is the
            ' grid's discount total plus the LDP sum.
            wBody = wBody.Replace("[PcBoletos]", cPcTaxas).Replace("[vr.desc.MOT]", Format(wSomarViewCol(wViewDescBB) + wVrLDP, "###,###,##0.00")).Replace("[desconto]", If(My.Forms.FRMDPTI1.ValorBrutoNoRecibo, "&nbsp;", "desc/taxa")).Replace("[TxBoletos]", cTaxas).Replace("[VrDeposito]", cDepositado)
            ' Closes the table and body, after the optional document text.
            wBody &= Style
            ' The subject repeats the deposited value shown in the footer.
            Using wEmail As New MailMessage With {
                .From = New MailAddress(lEmpresaDados(cDPT.Empresa).EmailEndereco, lEmpresaDados(cDPT.Empresa).EmailNome),
                .HeadersEncoding = New UTF8Encoding,
                .SubjectEncoding = New UTF8Encoding,
                .BodyEncoding = New UTF8Encoding,
                .IsBodyHtml = True,
                .Body = wBody,
                .Subject = $"{wQrv}Recibo de pagamento {FInteiroMask(cDPT.Deposito, 0, False).PadLeft(3, "0"c)} R$ {cDepositado}"}
                ' Reply-to is replaced with the company's reply address.
                wEmail.ReplyToList.Clear()
                wEmail.ReplyToList.Add(New MailAddress(lEmpresaDados(cDPT.Empresa).EmailReplyEndereco, lEmpresaDados(cDPT.Empresa).EmailReplyNome))
                Using wSmtp As New SmtpClient With {
                    .Host = lEmpresaDados(cDPT.Empresa).EmailSmtpServidor,
                    .Port = lEmpresaDados(cDPT.Empresa).EmailSmtpPorta,
                    .EnableSsl = lEmpresaDados(cDPT.Empresa).EmailSmtpSsl,
                    .Credentials = New System.Net.NetworkCredential(lEmpresaDados(cDPT.Empresa).EmailUsuario, lEmpresaDados(cDPT.Empresa).EmailPassword)}
                    ' Loops until a send succeeds, the recipient is empty, or, without prompting,
                    ' the first failure ends the loop; with prompting, a bad address or failed
                    ' send asks again.
                    Do While True
                        If SolicitarDestinatario Then wEmailDestinatario = InputBox("Destinatário", "JalviRen - envio de e-mail", wEmailDestinatario)
                        ' An empty recipient, such as a cancelled InputBox, leaves wRet as it was,
                        ' so the last error text, if any, is returned.
                        If wEmailDestinatario = "" Then Exit Do
                        If FEmailValido(wEmailDestinatario, True, True) Then
                            Try
                                wEmail.To.Clear()
                                ' Semicolons and commas both separate addresses; each recipient
                                ' gets the display name "prefixo" plus the prefix.
                                wEmailList = wEmailDestinatario.Replace(";", ",").Split(","c)
                                For x As Integer = 0 To wEmailList.Count - 1
                                    wEmail.To.Add(New MailAddress(wEmailList(x), "prefixo " & cDPT.PrefixoStr))
                                Next
                                wSmtp.Send(wEmail)
                                If SolicitarDestinatario Then FMsg("E-mail enviado com sucesso", MessageBoxIcon.Exclamation)
                                Exit Do
                            Catch ex As Exception
                                ' Err.Description carries the message of the exception just
                                ' caught.
                                wRet = "Não foi possível enviar o e-mail. Erro: " & Err.Description
                                If SolicitarDestinatario Then
                                    FMsg(wRet, MessageBoxIcon.Error)
                                    ' Re-prompts with the same address prefilled; wRet keeps the
                                    ' error until a later send succeeds.
                                    Continue Do
                                End If
                                Exit Do
                            End Try
                        End If
                        wRet = "E-mail incorreto"
                        ' Without prompting, an invalid address ends the loop and returns "E-mail
                        ' incorreto".
                        If SolicitarDestinatario Then FMsg(wRet, MessageBoxIcon.Error) Else Exit Do
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' Any failure from the LDP sum onward, including SMTP setup, lands here.
            wRet = "ERRO: " & Err.Description
        End Try
        Return wRet
    End Function

    ''' <summary>
    ''' Selecting all the text lets typing replace the old value, and the pick list is hidden while
    ''' the box has focus.
    ''' </summary>
    Private Sub DepositanteTxt_GotFocus(sender As Object, e As EventArgs) Handles DepositanteTxt.GotFocus
        CType(sender, TextBox).SelectAll()
        DvwDepositantes.Visible = False
    End Sub

    Private Sub DepositanteTxt_LostFocus(sender As Object, e As EventArgs) Handles DepositanteTxt.LostFocus
        ' Validation is delegated to FDepositanteValido each time the box loses focus.
        FDepositanteValido()
    End Sub

    Private Sub DvwDepositantes_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDepositantes.CellClick
        Try
            ' Header clicks report row index -1 and are ignored.
            If e.RowIndex < 0 Then Exit Sub
            ' Copies the clicked row's contract into the text box and hides the list.
            DepositanteTxt.Text = DvwDepositantes.Item("contrato", e.RowIndex).Value.ToString
            DvwDepositantes.Visible = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
