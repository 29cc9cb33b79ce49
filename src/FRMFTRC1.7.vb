Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the HTML for one invoice and appends it to FaturasHtml. It prepares the document
    ''' head, the page-header template and the column header, then loads cost-center (CC) totals. It
    ''' then walks the DvwBoletos grid row by row, writing one detail line per ride. Along the way
    ''' it inserts CC subtotals and page breaks and repeats the page header on each new page. It
    ''' closes with the invoice total, the optional wDftHtml block and an optional spreadsheet file.
    ''' The shared counters wLinhas and wPagina, and the wHeadHtml, wCcAnterior and PrimeiraFatura
    ''' state, carry across calls, so invoices must be built one after another into the same
    ''' FaturasHtml.
    ''' </summary>
    Private Sub FMontarFatura()
        ' Collects one table row per ride when cCLD.Planilha is set. A non-empty builder at the
        ' end is what triggers writing the .xls file.
        Dim Planilha As New StringBuilder
        ' Stays empty unless the CC header row is chosen below. An empty value also means one more
        ' ride fits per page when wCorridasPorPagina is computed.
        Dim CcCab As String = ""
        ' The Voucher column is left out when cCLD.Voucher is 3. The detail row built for each
        ' ride drops its matching cell under the same test, so header and rows keep the same
        ' column count.
        Dim CabVoucher As String = If(cCLD.Voucher = 3, "", "<th class=" & Chr(34) & " D" & Chr(34) & ">Voucher</th>")
        ' The CC column is left out when ModeloFat is 1, mirroring the detail row. The
        ' [CldCcTitulo] placeholder is filled when CabCorridas is built.
        Dim CabCcTitulo As String = If(cCLD.ModeloFat = 1, "", "<th class=" & Chr(34) & " E" & Chr(34) & ">[CldCcTitulo]</th>")
        ' Counts the invoice's rides that have an image URL and a payment form other than 8. A
        ' zero count suppresses the "VISUALIZAR VOUCHERS" link.
        Dim wSql As String = "select COUNT(1) from tb_crf left join TB_IBL on IblId=CrfId where CrfEmpresaFtr={0} and CrfFatura={1} and CrfFormaPagto<>8 and IblUrl is not null"
        ' Indexing a one-element array with (0) just yields the string. The bracketed placeholders
        ' are filled later only if the invoice has vouchers.
        Dim LinkVouchers As String =
            {"              <a style='padding: 0px 0px 0px 180px;' href='[VisualizarVouchersPhp]?p1=[Database]&cb=[iEmpresa]&p3=[Empresa]&cd=[iFatura]&p5=[Fatura]' target='_blank'>VISUALIZAR VOUCHERS</a>[CrLf]"}(0)
        ' Same query-string layout as the voucher link. It is filled in only when DownloadExcelPhp
        ' is not empty, and it is appended to the page title line rather than the header block.
        Dim LinkExcel As String =
            {"              <a style='padding: 0px 0px 0px 180px;' href='[DownloadExcelPhp]?p1=[Database]&cb=[iEmpresa]&p3=[Empresa]&cd=[iFatura]&p5=[Fatura]' target='_blank'>DOWNLOAD EXCEL</a>[CrLf]"}(0)
        ' Counts every invoice rendered into the HTML output, including the first.
        wQtFaturasHtml += 1
        ' Document head template holding the shared CSS classes. Its [CrLf], [orientação] and
        ' [Titulo] placeholders are resolved only for the first invoice, so the combined output
        ' carries a single head.
        HeadHtml =
            {"<!DOCTYPE html>[CrLf]<html lang=" & Chr(34) & "pt-BR" & Chr(34) & ">[CrLf]  <head>[CrLf]    <meta charset=" & Chr(34) & "utf-8" & Chr(34) & " />[CrLf]    <title>[Titulo]</title>[CrLf]    <style>[CrLf]        @charset " & Chr(34) & "UTF-8" & Chr(34) & ";[CrLf]        @page         {margin: 1cm; size: [orientação]}[CrLf]        .FF           {page-break-after:always;}[CrLf]        table         {border: 0px solid black;font-size: 9pt; font-family: Calibri; border-collapse: collapse;}[CrLf]        tr:hover      {background-color:#ccffff}[CrLf]        th            {border: 1px solid black;font-size: 9pt; font-family: Calibri; padding: 2px;}[CrLf]        th.E          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: left;   padding: 0px 0px 0px 3px;}[CrLf]        th.C          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: center; padding: none;}[CrLf]        th.D          {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: right;  padding: 0px 3px 0px 0px;}[CrLf]        td            {border: 1px solid black; font-size: 10pt; font-family: Calibri; padding: 2px;}[CrLf]        td.B          {font-family: arial; font-size: 16pt; padding: 10px; text-align: center;}[CrLf]        td.E          {text-align: left;   border: none;}[CrLf]        td.C          {text-align: center; border: none;}[CrLf]        td.D          {text-align: right;  border: none;}[CrLf]        td.t120       {width:120px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]        td.t180       {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]        td.h100       {width:100px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        td.h150       {width:150px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        td.h180       {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        td.h210       {width:210px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        td.h240       {width:240px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        td.h270       {width:270px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.E         {text-align: left;   border: none;}[CrLf]        div.C         {text-align: center; border: none;}[CrLf]        div.D         {text-align: right;  border: none;}[CrLf]        div.t120      {width:120px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]        div.t180      {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt Calibri;}[CrLf]        div.h100      {width:100px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.h150      {width:150px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.h180      {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.h210      {width:210px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.h240      {width:240px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]        div.h270      {width:270px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]    </style>[CrLf]  </head>[CrLf]  <body>[CrLf]"}(0)

        ' Page-header template repeated at the top of every page. Line breaks are resolved now and
        ' company, client and invoice fields are filled when wFaturaHtml is built. [HeadHtml],
        ' [CrfCc] and [Pagina] are left open until each page is started.
        FaturaHtml =
        {"[HeadHtml]    <table style=" & Chr(34) & "border: none; width: 1024px;" & Chr(34) & ">[CrLf]      <tr><td class=" & Chr(34) & "E" & Chr(34) & " style=" & Chr(34) & "border: none; padding: 0px; margin: 0px;" & Chr(34) & ">[CrLf]              <img style=" & Chr(34) & "width: 200px; margin: 0px; padding: 0px;" & Chr(34) & "  src=" & Chr(34) & "[ImgSrc][Logo]" & Chr(34) & " /></td>[CrLf]          <td style=" & Chr(34) & "border: none; margin: 0px; padding: 0px;" & Chr(34) & "><b>[EprNome] - [EprCpfCnpj]</b><br />[CrLf]              Contatos: [EprContatos]<br />[CrLf]              [EprEndereco] - [EprBairro] - [EprCidade] - [EprEstado] - CEP [EprCep]<br />[CrLf]              <a href=" & Chr(34) & "http://[EprSite]" & Chr(34) & ">[EprSite]</a>[LinkVouchers]</td>[CrLf]          <td style=" & Chr(34) & "border: none; margin: 0px; padding: 0px; width: 300px;" & Chr(34) & ">[CrLf]            <table style=" & Chr(34) & "width: 100%;" & Chr(34) & ">[CrLf]              <tr><td class=" & Chr(34) & "t120" & Chr(34) & ">[Titulo1][Titulo2]</td><td class=" & Chr(34) & "t180" & Chr(34) & ">[FtrFatura][LinkNf]</td></tr>[CrLf]              <tr><td class=" & Chr(34) & "t120" & Chr(34) & ">Vencimento:</td><td class=" & Chr(34) & "t180" & Chr(34) & ">[FtrVencimento][LinkBoleto]</td></tr>[CrLf]              <tr><td class=" & Chr(34) & "t120" & Chr(34) & ">Total a pagar:</td><td class=" & Chr(34) & "t180" & Chr(34) & ">[FtrVrLiquido]</td></tr>[CrLf][CcCab]      </table></td></tr>[CrLf]    </table><br />[CrLf]    <table style=" & Chr(34) & "border: 1px; solid; width: 1024px; margin: 0px; padding: 0px;" & Chr(34) & ">[CrLf]      <tr><td colspan=" & Chr(34) & "3" & Chr(34) & " style=" & Chr(34) & "border-bottom: none; text-align: center; background-color: #e0e0e0;" & Chr(34) & ">[CrLf]              <b>[Titulo3]</b></td></tr>[CrLf]      <tr><td style=" & Chr(34) & "width: 60px; border-right: none; text-align: right;" & Chr(34) & ">[CrLf]              Cliente:<br />Endere&ccedil;o:<br /><br />[LblCpfCnpj]:</td>[CrLf]          <td style=" & Chr(34) & "border-left: none; border-right: none; padding-left: 5px;" & Chr(34) & ">[CrLf]              [CldNome]<br />[CldEndereco]<br />[CldCidade] - [CldEstado]- CEP: [CldCep]<br />[CldCpfCnpj] / [CldRgInscr]</td>[CrLf]          <td style=" & Chr(34) & "border-left: none; text-align: right;" & Chr(34) & ">[CrLf]              ([FtrContrato])<br /><br /><br />p&aacute;g [Pagina]</td></tr>[CrLf]    </table><br />[CrLf]    <table style=" & Chr(34) & "border: none; width: 1024px;" & Chr(34) & ">[CrLf]"}(0).Replace("[CrLf]", vbCrLf)
        ' When UtilizarSolicitante is set, the last three name columns become Solicitante,
        ' Passageiro and a blank column. The detail row shifts its data to match: Extra1 goes
        ' under the first, the user under the second, and a blank under the third.
        If UtilizarSolicitante Then
            ' [Hora] becomes a blank cell when ride times are omitted, keeping the column in place
            ' while hiding its title.
            CabCorridas =
            ("      <tr> <th class=" & Chr(34) & "C" & Chr(34) & ">Data</th><th class=" & Chr(34) & "C" & Chr(34) & ">[Hora]</th><th class=" & Chr(34) & "D" & Chr(34) & ">Corrida</th><th class=" & Chr(34) & "D" & Chr(34) & ">Unid</th>" & CabVoucher & CabCcTitulo & "<th class=" & Chr(34) & "E" & Chr(34) & ">Solicitante</th><th class=" & Chr(34) & "E" & Chr(34) & ">Passageiro</th><th class=" & Chr(34) & "E" & Chr(34) & ">&nbsp;</th><th class=" & Chr(34) & "D" & Chr(34) & ">Valor</th></tr>[CrLf]").
            Replace("[Hora]", If(OmitirHorarioCorridas, "&nbsp;", "Hora")).
            Replace("[CldCcTitulo]", FAcentosHtml(cCLD.CcTitulo)).
            Replace("[CrLf]", vbCrLf).Replace("[2b]", If(cCLD.Voucher = 3, "&nbsp;&nbsp;", ""))
        Else
            ' Default header with Nome, Origem and Destino columns. It has the same column count
            ' as the solicitante variant, so the colspan of 10 on total rows fits both.
            CabCorridas =
            ("      <tr> <th class=" & Chr(34) & "C" & Chr(34) & ">Data</th><th class=" & Chr(34) & "C" & Chr(34) & ">[Hora]</th><th class=" & Chr(34) & "D" & Chr(34) & ">Corrida</th><th class=" & Chr(34) & "D" & Chr(34) & ">Unid</th>" & CabVoucher & CabCcTitulo & "<th class=" & Chr(34) & "E" & Chr(34) & ">Nome</th><th class=" & Chr(34) & "E" & Chr(34) & ">Origem</th><th class=" & Chr(34) & "E" & Chr(34) & ">Destino</th><th class=" & Chr(34) & "D" & Chr(34) & ">Valor</th></tr>[CrLf]").
            Replace("[Hora]", If(OmitirHorarioCorridas, "&nbsp;", "Hora")).
            Replace("[CldCcTitulo]", FAcentosHtml(cCLD.CcTitulo)).
            Replace("[CrLf]", vbCrLf).Replace("[2b]", If(cCLD.Voucher = 3, "&nbsp;&nbsp;", ""))
        End If
        ' Format for a CC subtotal row: {0} is a line break, {1} the CC title, {2} the CC name,
        ' {3} the voucher count and {4} the value. Both the in-loop and the final subtotal use it.
        TotalCC = "      <tr><td colspan=" & Chr(34) & "10" & Chr(34) & " style=" & Chr(34) & "text-align: right; border:none; background-color: #e0e0e0;" & Chr(34) & ">{0}          <b>Total do(a) {1}: {2} / {3} voucher(s) / {4}</b></td></tr>{0}"

        '******************************************************************************
        '* Leio as CC do contrato e o valor em cada uma delas para imprimir o subtotal*
        '* da CC no término da leitura de seus dados (checar lCcValor > 0)            *
        '******************************************************************************
        Dim EmitirNF As Decimal = If(MDIPrincipal.EmitirFaturaNfSubtraindoTarifaBoleto, cFTR.TarifaBoleto, 0)
        '***************************************************
        '* Nas listas 'l' abaixo armazeno meus dados Ccxxx *
        '***************************************************
        lCc.Clear()
        ' lCc, lCcQuant and lCcValor are parallel lists. The same index refers to one CC in all
        ' three, which the lookup by lCc.IndexOf relies on.
        lCcQuant.Clear()
        lCcValor.Clear()
        ' CC totals are loaded only for the three models that print per-CC subtotals. For any
        ' other model the lists stay empty and no subtotal or CC header is produced.
        If {Publico.ECldModeloFat.CcComTotais, Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) Then
            ' The query is built from the invoice's company, invoice number and contract, and runs
            ' on the shared JalviRenSql connection.
            Using cmdCC As New SqlCommand(String.Format(wCrfCcSelect, cFTR.Empresa, cFTR.Fatura, cFTR.Contrato), JalviRenSql.Connection)
                Using drCC As SqlDataReader = cmdCC.ExecuteReader
                    Do While drCC.Read
                        ' Each result row adds its CC name, quantity and value at the same
                        ' position in the three lists.
                        lCc.Add(FTexto(drCC("CC"), 0))
                        lCcQuant.Add(CInt(FInteiro(drCC("quant"))))
                        lCcValor.Add(Fdecimal(drCC("valor")))
                    Loop
                End Using
            End Using
        End If
        '************************************************************
        '* Somente imprimo coluna com CC se tiver mais de uma página *
        '************************************************************
        If lCc.Count > 0 Then
            ' The CC header row goes into the top box when there is exactly one CC, or when the
            ' model places one CC per page or per invoice. In both cases each page shows a single
            ' CC, written into [CrfCc] when the page starts.
            If (lCc.Count = 1) Or {Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) Then
                CcCab = ("    <tr><td class=" & Chr(34) & "t120" & Chr(34) & ">[CldCcTitulo]:</td><td class=" & Chr(34) & "t180" & Chr(34) & ">[CrfCc]</td></tr>[CrLf]").Replace("[CrLf]", vbCrLf)
            End If
        End If
        '**************************************************************************
        '* Ao usar centro de custos pode haver forma de pagamento = 8, boleto auto*
        '* Abaixo defino o numero de colunas da tabela
        '**************************************************************************
        Dim nc As Integer = If(cCLD.Voucher = 3, 1, 0) + If(cCLD.ModeloFat = 1, 1, 0)
        Dim h1() As String = {"h150", "h180", "h210"}
        Dim h2() As String = {"h210", "h240", "h270"}
        Dim h3() As String = {"h180", "h210", "h240"}
        ' The boleto link is shown only when the invoice has a boleto URL. The URL is joined to
        ' the image base of the entry at index 1 in lEmpresaDados.
        Dim LinkBoleto As String = If(cFTR.UrlBoleto = "", "", String.Format("&nbsp;&nbsp;&nbsp;/&nbsp;&nbsp;&nbsp;<a href='{0}/{1}' target='_blank'>BOLETO</a>", lEmpresaDados(1).ImgSrc, cFTR.UrlBoleto))
        Dim LinkNfFatura As String
        Dim L1 As String = ""
        wLinkNfFatura = ""
        ' An XML download link is prepared only when the invoice has an NF number above zero and
        ' an XML URL. The suggested file name joins the trade name without spaces, the NF number
        ' and the invoice number.
        If (cFTR.Nf > 0) And (cFTR.UrlXml <> "") Then
            L1 = String.Format("<a href='{0}{1}'", lEmpresaDados(cFTR.Empresa).ImgSrc, cFTR.UrlXml) & String.Format(" download='{0}_nf_{1}_fatura_{2}.xml'>&nbsp;XML</a>{3}", lEmpresaDados(cFTR.Empresa).NomeFantasia.Replace(" ", ""), cFTR.Nf, cFTR.Fatura, L)
        End If
        Dim Titulo2 As String
        ' Without a verification code no NF link is built. The label reads ":" or "/NF:" depending
        ' on whether an NF number exists, and wLinkNfFatura holds the number as plain text.
        If cFTR.CodigoVerificacao = "" Then
            Titulo2 = If(cFTR.Nf = 0, ":", "/NF:")
            wLinkNfFatura = If(cFTR.Nf = 0, "", " / " & cFTR.Nf.ToString)
            LinkNfFatura = ""
        Else
            ' With a verification code, the NF link format depends on PadraoLinkNfe. The XML link
            ' in L1 is appended after it, so the XML link appears only in the two recognised
            ' patterns.
            Titulo2 = "/NF:"
            If PadraoLinkNfe = "NF São Paulo" Then
                wLinkNfFatura = String.Format("<a href='https://nfe.prefeitura.sp.gov.br/contribuinte/notaprint.aspx?inscricao={0}&", lEmpresaDados(cFTR.Empresa).Ccm) & String.Format("nf={0}&verificacao={1}'", cFTR.Nf, cFTR.CodigoVerificacao) & String.Format(" target='_blank'>NF {0}</a>{1}", cFTR.Nf, L1)
                LinkNfFatura = String.Format("&nbsp&nbsp&nbsp/&nbsp&nbsp&nbsp{0}", wLinkNfFatura)
            ElseIf PadraoLinkNfe = "GINFES/4" Then
                wLinkNfFatura = String.Format("<a href='http://visualizar.ginfes.com.br/report/consultarNota?__report=nfs_ver4&cdVerificacao={0}", cFTR.CodigoVerificacao) & String.Format("&numNota={0}&cnpjPrestador={1}' target='_blank'>{2}</a>{3}", cFTR.Nf, lEmpresaDados(cFTR.Empresa).CpfCnpjMask, cFTR.Nf, L1)
                LinkNfFatura = String.Format("&nbsp&nbsp&nbsp/&nbsp&nbsp&nbsp{0}", wLinkNfFatura)
            Else
                ' An unrecognised PadraoLinkNfe yields no NF link even though a verification code
                ' exists.
                wLinkNfFatura = ""
                LinkNfFatura = ""
            End If
        End If

        '************************************************************************
        '* Calculo o número de corridas que caberá em cada página               *
        '* Se não teremos cabeçalho de CC, isso significa três linhas         *
        '************************************************************************
        wCorridasPorPagina = Val(aLinhasOrientacao(0)) - If(CcCab = "", 0, 1)

        '*********************************************
        '* Atenção - TITULO muda a cada fatura       *
        '*********************************************
        If PrimeiraFatura Then
            ' A single-invoice run is titled with its invoice and contract numbers; a run with
            ' several invoices gets a generic title.
            Dim Titulo As String = If(lFaturas.Count = 1, String.Format("FT_{0}_CT_{1}_fatura", cFTR.Fatura, cFTR.Contrato), "JalviRen / Faturas")
            ' The head is completed only once. wHeadHtml is cleared after the first page header
            ' uses it, so later pages and invoices get no second head.
            wHeadHtml = HeadHtml.Replace("[CrLf]", vbCrLf).Replace("[orientação]", If(wOrientacao = "R", "portrait", "landscape")).Replace("[Titulo]", Titulo)
            ' Clearing the flag means every later invoice takes the branch that starts with a page
            ' break.
            PrimeiraFatura = False
        Else
            wHeadHtml = ""
            ' A later invoice begins on a new page, ending the previous invoice's last page.
            FaturasHtml.Append(FimDePagina)
        End If
        Dim pDb As String = JalviRenFuncoes.FUTF8ToBase64(JalviRenSql.Connection.Database)
        ' Mod binds tighter than subtraction in the fatura parameter below, so it is 999 minus the
        ' last three digits. For example, invoice 1234 gives 999 - 234 = 765. The company
        ' parameter here is simply 999 minus the company code.
        Dim pEs As String = JalviRenFuncoes.FUTF8ToBase64(999 - cFTR.Empresa)
        Dim pEn As String = JalviRenFuncoes.FUTF8ToBase64(cFTR.Empresa)
        Dim pFs As String = JalviRenFuncoes.FUTF8ToBase64(999 - cFTR.Fatura Mod 1000)
        Dim pFn As String = JalviRenFuncoes.FUTF8ToBase64(cFTR.Fatura)
        ' The count from wSql decides whether the voucher link is rendered.
        Dim TemVouchers As Integer = FSqlExecuteScalar(String.Format(wSql, cFTR.Empresa, cFTR.Fatura))
        Dim LinkVouchersDef As String = If(TemVouchers = 0, "", LinkVouchers.Replace("[VisualizarVouchersPhp]", VisualizarVouchersPhp).Replace("[Database]", pDb).Replace("[iEmpresa]", pEs).Replace("[Empresa]", pEn).Replace("[iFatura]", pFs).Replace("[Fatura]", pFn))
        Dim LinkExcelDef As String = If(DownloadExcelPhp = "", "", LinkExcel.Replace("[DownloadExcelPhp]", DownloadExcelPhp).Replace("[Database]", pDb).Replace("[iEmpresa]", pEs).Replace("[Empresa]", pEn).Replace("[iFatura]", pFs).Replace("[Fatura]", pFn))
        ' Replace order matters. [CcCab] is substituted before [CldCcTitulo], so the title inside
        ' the inserted CC row is filled in the same pass. The invoice number is grouped with
        ' "###,##0" and left-padded to three characters, so 7 prints as 007. Appending a space
        ' before Split makes index 1 exist, so a CPF/CNPJ mask with no space gives an empty value.
        ' Bairro is followed by " - " only when it is not empty. The total to pay subtracts the
        ' boleto fee when MDIPrincipal.EmitirFaturaNfSubtraindoTarifaBoleto is set.
        wFaturaHtml = FAcentosHtml(FaturaHtml.Replace("[ImgSrc]", wImgSrc).
                    Replace("[Logo]", wLogo).
                    Replace("[EprNome]", lEmpresaDados(wFtrEmpresa).Nome).
                    Replace("[EprCpfCnpj]", lEmpresaDados(wFtrEmpresa).CpfCnpjMask).
                    Replace("[EprContatos]", lEmpresaDados(wFtrEmpresa).Contatos).
                    Replace("[EprEndereco]", lEmpresaDados(wFtrEmpresa).EnderecoNumeroCompl).
                    Replace("[EprBairro]", lEmpresaDados(wFtrEmpresa).Bairro).
                    Replace("[EprCidade]", lEmpresaDados(wFtrEmpresa).Cidade).
                    Replace("[EprEstado]", lEmpresaDados(wFtrEmpresa).Estado).
                    Replace("[EprCep]", lEmpresaDados(wFtrEmpresa).Cep).
                    Replace("[EprSite]", lEmpresaDados(wFtrEmpresa).Site).
                    Replace("[LinkVouchers]", LinkVouchersDef).
                    Replace("[Titulo1]", If(wFtrPrevia, "Pr&eacute;via", "Fatura")).
                    Replace("[Titulo2]", Titulo2).
                    Replace("[LinkNf]", LinkNfFatura).
                    Replace("[LinkBoleto]", LinkBoleto).
                    Replace("[Titulo3]", If(wFtrPrevia, "Pr&eacute;via de Faturamento", "Demonstrativo de cobran&ccedil;a") & LinkExcelDef).
                    Replace("[FtrFatura]", Format(wFtrFatura, "###,##0").PadLeft(3, "0")).
                    Replace("[CldNome]", cCLD.Nome).
                    Replace("[FtrContrato]", wFtrContrato).
                    Replace("[CldEndereco]", cCLD.EnderecoNumeroCompl).
                    Replace("[CldCidade]", cCLD.Bairro & If(cCLD.Bairro = "", "", " - ") & cCLD.Cidade).
                    Replace("[CldEstado]", cCLD.Estado).
                    Replace("[CldCep]", cCLD.Cep).
                    Replace("[LblCpfCnpj]", cCLD.CpfCnpjLbl).
                    Replace("[CldCpfCnpj]", (cCLD.CpfCnpjMask & " ").Split(" ")(1)).
                    Replace("[CldRgInscr]", cCLD.RgInscr).
                    Replace("[FtrVencimento]", wFtrVencimento).
                    Replace("[FtrVrLiquido]", FdecimalMask(cFTR.VrLiquido - EmitirNF, True, True, 0)).
                    Replace("[CcCab]", CcCab).
                    Replace("[CldCcTitulo]", cCLD.CcTitulo).
                    Replace("[CrLf]", vbCrLf).
                    Replace("[ImgSrc]", wImgSrc))

        '****************************************************************************
        '* Emitindo os boletos em ordem de data / corrida / unidade
        '****************************************************************************
        tCrfVrDescontoCli = 0
        ' The NF mirror reads one DftValor per history code for this invoice. The NF value is the
        ' ride total plus both administrative fees minus the discount, and the expected net is
        ' that value minus the six withheld taxes.
        If GerarEspelhoNf Then
            Dim Sql As String = "select DftValor from TB_DFT where DftEmpresa={0} and DftFatura={1} and DftHistorico={2}"
            Dim Taxa_adm_cidade = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 123)))
            Dim Taxa_adm_fora = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 126)))
            Dim Vr_desconto = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 431)))
            ' The discount percentage is shown only when both the percentage and the discount
            ' amount are positive.
            Dim wPrcDesc As String = If(cFTR.PcDesc > 0 And Vr_desconto > 0, String.Format("({0}%)", FdecimalMask(cFTR.PcDesc, True, False, 0)), "")
            Dim Vr_NF = cFTR.VrCorridas + Taxa_adm_cidade + Taxa_adm_fora - Vr_desconto
            Dim Vr_IRRF = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 211)))
            Dim Vr_INSS = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 212)))
            Dim Vr_ISS = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 213)))
            Dim Vr_PIS = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 214)))
            Dim Vr_COFINS = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 215)))
            Dim Vr_CSLL = Fdecimal(FSqlExecuteScalar(String.Format(Sql, cFTR.Empresa, cFTR.Fatura, 216)))
            Dim Vr_Tributos = Vr_IRRF + Vr_INSS + Vr_ISS + Vr_PIS + Vr_COFINS + Vr_CSLL
            Dim Vr_Liquido = Vr_NF - Vr_Tributos
            ' Mirrors are written only for final invoices whose Tributos setting is not 1, and
            ' each one written is counted in wQtEspelhos.
            If cFTR.Previa = False And cFTR.Tributos <> 1 Then
                wQtEspelhos += 1
                ' When the stored VrLiquido differs from the recomputed net, {28} and {29} turn
                ' the paragraph into an HTML comment and {30} adds a heading naming the invoice.
                ' For example, a stored value of 100 against a computed 95 hides the details and
                ' shows the warning instead; equal values show the details with no heading.
                SwNf.Write(String.Format("        <hr /><img style='width: 200px; margin: 0px; padding: 0px;'  src='{1}' /><br />{0}        <{28}p style='font-family: courier'><pre>{0}           Empresa.........: {2} ({3}){0}           Endereço........: {4}{0}                             {5}{6}-{7}{0}                             {8}{0}                             {09} {10}{0}{0}           Fatura..........: {11} emitida em: {12} a vencer em: {13}{0}           Vouchers........: {14}{0}           Vr.bruto........: {15}{0}           Tx.adm.na cidade: {16}{0}           Tx.adm.fora.....: {17}{0}           Vr.desconto.....: {18} {19}{0}           Vr.NF...........: {20}{0}           Vr.IRRF.........: {21}{0}           Vr.INSS.........: {22}{0}           Vr.ISS..........: {23}{0}           Vr.PIS..........: {24}{0}           Vr.COFINS.......: {25}{0}           Vr.CSLL.........: {26}{0}           Vr.boleto.......: {27}</pre></p{29}>{30}{0}",
                    vbCrLf,
                    lEmpresaDados(cFTR.Empresa).UrlLogo,
                    cCLD.Nome,
                    FInteiroMask(cFTR.Contrato, 0, False),
                    cCLD.EnderecoNumeroCompl,
                    cCLD.Bairro,
                    cCLD.Cidade,
                    cCLD.Estado,
                    cCLD.Cep,
                    cCLD.CpfCnpjMask,
                    cCLD.RgInscrMask,
                    FInteiroMask(cFTR.Fatura, 0, False),
                    cFTR.Faturamento.ToShortDateString,
                    cFTR.Vencimento.ToShortDateString,
                    FInteiroMask(cFTR.QtBoletos, 0, False),
                    FdecimalMask(cFTR.VrCorridas, True, False, 0),
                    FdecimalMask(Taxa_adm_cidade, True, False, 0),
                    FdecimalMask(Taxa_adm_fora, True, False, 0),
                    FdecimalMask(Vr_desconto, True, False, 0),
                    wPrcDesc,
                    FdecimalMask(Vr_NF, True, False, 0),
                    FdecimalMask(Vr_IRRF, True, False, 0),
                    FdecimalMask(Vr_INSS, True, False, 0),
                    FdecimalMask(Vr_ISS, True, False, 0),
                    FdecimalMask(Vr_PIS, True, False, 0),
                    FdecimalMask(Vr_COFINS, True, False, 0),
                    FdecimalMask(Vr_CSLL, True, False, 0),
                    FdecimalMask(cFTR.VrLiquido, True, False, 0),
                    If(cFTR.VrLiquido = Vr_Liquido, "", "!--- "),
                    If(cFTR.VrLiquido = Vr_Liquido, "", " ---"),
                    If(cFTR.VrLiquido = Vr_Liquido, "", String.Format("<h2>Fatura com problemas: {0}</h2>", cFTR.Fatura))))
            End If
        End If
        ' Rows are processed in grid order. CC breaks are detected only between consecutive rows,
        ' so subtotals are correct only when rows with the same CC are adjacent.
        For i As Integer = 0 To DvwBoletos.RowCount - 1
            ' Per-ride client discounts add up into tCrfVrDescontoCli, which later chooses the
            ' total line that shows gross minus discount.
            wCrfVrDescontoCli = Fdecimal(DvwBoletos("CrfVrDescontoCli", i).Value)
            tCrfVrDescontoCli += wCrfVrDescontoCli

            ' Keeps only the first five characters of the short date, after padding so Substring
            ' cannot fail on a shorter string.
            wCrfData = CDate(DvwBoletos("CrfData", i).Value).ToShortDateString.PadRight(5, " "c).Substring(0, 5).Trim
            wCrfInicio = FTexto(DvwBoletos("CrfInicio", i).Value, 0).PadRight(5, " "c).Substring(0, 5).Trim
            wCrfKmTotal = FTexto(DvwBoletos("CrfKmTotal", i).Value, 0)
            wCrfQru = WebUtility.HtmlEncode(FTexto(DvwBoletos("CrfQru", i).Value, 0))
            ' The unit is left-padded to three digits. When the Voucher column is hidden, two
            ' spaces are appended to pad the cell.
            wCrfPrefixo = WebUtility.HtmlEncode(FTexto(DvwBoletos("CrfPrefixo", i).Value, 0).PadLeft(3, "0"c)) & If(cCLD.Voucher = 3, "&nbsp;&nbsp;", "")
            wCrfUrl = WebUtility.HtmlEncode(FTexto(DvwBoletos("IblUrl", i).Value, 0))
            wCrfVoucher = FInteiro(DvwBoletos("CrfVoucher", i).Value)
            wCrfCc = FTexto(DvwBoletos("CrfCc", i).Value, 0)
            wCrfMatricula = WebUtility.HtmlEncode(FTexto(DvwBoletos("CrfMatricula", i).Value, 0))
            wCrfUsuario = WebUtility.HtmlEncode(FAjustarNome(FTexto(DvwBoletos("CrfUsuario", i).Value, 0), True))
            wCrfOrigem = WebUtility.HtmlEncode(FAbreviarEndereco(FTexto(DvwBoletos("CrfOrigem", i).Value, 0).ToLower))
            wCrfDestino = WebUtility.HtmlEncode(FAbreviarEndereco(FTexto(DvwBoletos("CrfDestino", i).Value, 0).ToLower))
            wCrfExtra1 = WebUtility.HtmlEncode(FTexto(DvwBoletos("CrfExtra1", i).Value, 0))
            wCrfExtra2 = WebUtility.HtmlEncode(FTexto(DvwBoletos("CrfExtra2", i).Value, 0))
            ' A ride that carries a client discount has its value underlined below.
            wCrfVrCorrida = Format(DvwBoletos("CrfVrCorrida", i).Value, "###,##0.00")
            If wCrfVrDescontoCli > 0 Then wCrfVrCorrida = "<u>" & wCrfVrCorrida & "</u>"
            wCrfFormaPagto = FInteiro(DvwBoletos("CrfFormaPagto", i).Value)
            '-------------------------------------------------------------------------------
            ' As corridas são salvas com codigo de empresa / contrato / numero do voucher
            ' para fazer o correto parse abaixo, transformo os 10 primeiros dígitos do
            ' voucher no seu numero sequencial. Esse é o trunc da divisão por 10.000.000
            '-------------------------------------------------------------------------------
            If Int(wCrfVoucher / 10000000) = wFtrContrato Then wCrfVoucher = Int((wCrfVoucher Mod 10000000) / 10)
            ' The ride number becomes a link to its image when a URL exists and the payment form
            ' is not 8, padded to three digits.
            If wCrfUrl <> "" And wCrfFormaPagto <> 8 Then wCrfQru = String.Format("<a href=""{0}{1}"" target=""_blank"">{2}</a>", wImgSrc, wCrfUrl, wCrfQru.PadLeft(3, "0"))
            ' While wCcAnterior still holds this marker value it adopts the first row's CC, so no
            ' CC change is detected on that row.
            If wCcAnterior = "[■][■][■]" Then
                wCcAnterior = wCrfCc
            End If

            '*************************************
            '* Antes de imprimir, confiro os CCs *
            '*************************************
            If cCLD.Planilha Then Planilha.AppendLine(String.Format("      <tr><td>{0}</td><td>{1}</td><td>{2}</td><td>{3}</td><td>{4}</td>", wCrfQru, wCrfVoucher, wCrfVrCorrida, wCrfData, wCrfInicio) & String.Format("<td>{0}</td><td>{1}</td><td>{2}</td>", wCrfKmTotal, Format(FInteiro(DvwBoletos("CrfPrefixo", i).Value), "#000"), cCLD.Contrato) & String.Format("{0}{1}", If(cCLD.Matricula = 3, "", String.Format("<td>{0}</td>", wCrfMatricula)), If(cCLD.CcTitulo = "", "", String.Format("<td>{0}</td>", WebUtility.HtmlEncode(wCrfCc)))) & String.Format("<td>{0}</td><td>{1}</td><td>{2}</td>{3}", wCrfUsuario, wCrfOrigem, wCrfDestino, If(cCLD.Extra1Titulo = "", "", String.Format("<td>{0}</td>", wCrfExtra1))) & String.Format("{0}</tr><br />", If(cCLD.Extra2Titulo = "", "", String.Format("<td>{0}</td>", wCrfExtra2))))
            ' On a CC change, the subtotal of the CC that just ended is written first, then a page
            ' break if needed, before this row's page header can show the new CC.
            If wCrfCc <> wCcAnterior Then
                ' IndexOf returns -1 when the previous CC is not in the loaded list, and the check
                ' below then skips its subtotal.
                iCC = lCc.IndexOf(wCcAnterior)
                If {Publico.ECldModeloFat.CcComTotais, Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) And iCC >= 0 Then
                    FaturasHtml.Append(FAcentosHtml(String.Format(TotalCC, vbCrLf, cCLD.CcTitulo, WebUtility.HtmlEncode(lCc(iCC)), FInteiroMask(lCcQuant(iCC), 0, False), FdecimalMask(lCcValor(iCC), True, True, 0))))
                    wLinhas += 1
                End If
                ' Per-page and per-invoice CC models break the page on every CC change; other
                ' models break only when the page is full.
                If {Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) Or (wLinhas >= wCorridasPorPagina) Then
                    FaturasHtml.Append(FimDePagina)
                    wLinhas = 0
                End If
                wCcAnterior = wCrfCc

            End If

            ' A full page breaks here. The first break of page 1 uses FimDePaginaFL once, and all
            ' later breaks use FimDePagina.
            If wLinhas >= wCorridasPorPagina Then
                If (wPagina = 1) And PrimeiraQuebraDePagina Then
                    FaturasHtml.Append(FimDePaginaFL)
                    PrimeiraQuebraDePagina = False

                Else
                    FaturasHtml.Append(FimDePagina)
                End If
                wLinhas = 0
            End If
            ' A zero line counter marks the start of a page. The page number is advanced before
            ' being written, and [CrfCc] shows the CC of the ride that opens the page.
            If wLinhas = 0 Then
                wPagina += 1
                FaturasHtml.Append(FAcentosHtml((wFaturaHtml & CabCorridas).Replace("[HeadHtml]", wHeadHtml).Replace("[CrfCc]", WebUtility.HtmlEncode(wCrfCc)).Replace("[Pagina]", wPagina)))
                ' Only the very first page header carries the document head.
                wHeadHtml = ""
            End If
            ' A zero voucher prints as an empty cell.
            If wCrfVoucher = "0" Then wCrfVoucher = ""
            ' The cells follow the column rules of CabCorridas: the Voucher and CC cells are
            ' present under the same tests, and the name, origin and destination slots shift when
            ' UtilizarSolicitante is set.
            wDet = ("      <tr> <td class='C'>[Data]</td><td class='C'>[Inicio]</td><td class='D'>[Qru]</td><td class='D'>[Prefixo]</td>" & If(cCLD.Voucher = 3, "", "<td class='D'>[Voucher]</td>") & If(cCLD.ModeloFat = 1, "", "<td class='h100'><div class='h100'>[Cc]</div></td>") & "<td class='h150'><div class='h150'>[Usuario]</div></td><td class='h210'><div class='h210'>[Origem]</div></td><td class='h180'><div class='h180'>[Destino]</div></td><td class='D'>[VrCorrida]</td></tr>[CrLf]").
                Replace("[CrLf]", vbCrLf).
                Replace("[Data]", wCrfData).
                Replace("[Inicio]", If(OmitirHorarioCorridas, "&nbsp;", wCrfInicio)).
                Replace("[Qru]", wCrfQru).
                Replace("[Prefixo]", wCrfPrefixo).
                Replace("[Voucher]", wCrfVoucher).
                Replace("[Cc]", WebUtility.HtmlEncode(wCrfCc)).
                Replace("[Usuario]", If(UtilizarSolicitante, wCrfExtra1, wCrfUsuario)).
                Replace("[Origem]", If(UtilizarSolicitante, wCrfUsuario, wCrfOrigem)).
                Replace("[Destino]", If(UtilizarSolicitante, "&nbsp;", wCrfDestino)).
                Replace("[VrCorrida]", wCrfVrCorrida)
            FaturasHtml.Append(FAcentosHtml(wDet))
            ' Each detail row counts as one line toward wCorridasPorPagina.
            wLinhas += 1
        Next
        '************************************************************************************************
        '* Como sempre há uma mudança de CC depois de imprimido o último boleto, tenho que imprimir o   *
        '* total de um CC que acabou de ser impresso.                                                   *
        '************************************************************************************************
        iCC = lCc.IndexOf(wCcAnterior)
        ' The subtotal for the last CC has no following change to trigger it, so it is written
        ' here, but only when the contract has more than one CC.
        If (lCc.Count > 1) And {Publico.ECldModeloFat.CcComTotais, Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) And iCC >= 0 Then
            FaturasHtml.Append(FAcentosHtml(String.Format(TotalCC, vbCrLf, cCLD.CcTitulo, WebUtility.HtmlEncode(lCc(iCC)), FInteiroMask(lCcQuant(iCC), 0, False), FdecimalMask(lCcValor(iCC), True, True, 0))))
            wLinhas += 1
            ' In per-page and per-invoice models the grand total goes on a fresh page whose header
            ' reads "TOTAL DA FATURA" in the CC slot.
            If {Publico.ECldModeloFat.UmCcPorPagina, Publico.ECldModeloFat.UmCcPorFatura}.Contains(cCLD.ModeloFat) Then
                wPagina += 1
                FaturasHtml.Append(FAcentosHtml(FimDePagina & wFaturaHtml.Replace("[HeadHtml]", wHeadHtml).Replace("[CrfCc]", "TOTAL DA FATURA").Replace("[Pagina]", wPagina)))
            End If

        End If
        ' When ConstarPeriodoNaFatura is set, the billing period is prefixed to the total line.
        Dim wMsgFatura = If(ConstarPeriodoNaFatura, String.Format("Per&iacute;odo: {0} a {1} - ", cFTR.FaturamentoDe.ToShortDateString, cFTR.FaturamentoAte.ToShortDateString), "")
        '***************************************************
        '* Se tem desconto, imprimo a linha de total extra *
        '***************************************************
        If tCrfVrDescontoCli > 0 Then
            ' With discounts, the total shows gross minus discount equals the billed amount. For
            ' example, rides of 900 with 100 in discounts print as 1000 - 100 = 900.
            FaturasHtml.Append(String.Format("      <tr><td colspan=" & Chr(34) & "10" & Chr(34) & " style=" & Chr(34) & "border:none; text-align: right;" & Chr(34) & ">{0}", vbCrLf) &
                               String.Format("          <b>{0}Total da fatura: {1} voucher(s) / ", wMsgFatura, FInteiroMask(cFTR.QtBoletos, 0, False)) &
                               String.Format("{0} - {1} = {2}</b></td></tr>{3}", FdecimalMask(cFTR.VrCorridas + tCrfVrDescontoCli, True, True, 0), FdecimalMask(tCrfVrDescontoCli, True, True, 0), FdecimalMask(cFTR.VrCorridas, True, True, 0), vbCrLf))
        Else
            FaturasHtml.Append(String.Format("      <tr><td colspan=" & Chr(34) & "10" & Chr(34) & " style=" & Chr(34) & "border:none; text-align: right;" & Chr(34) & ">{0}", vbCrLf) &
                               String.Format("          <b>{0}Total da fatura: {1} voucher(s) / {2}</b></td></tr>{3}", wMsgFatura, FInteiroMask(cFTR.QtBoletos, 0, False), FdecimalMask(cFTR.VrCorridas, True, True, 0), vbCrLf))
        End If
        '************************************
        '* hd965 e hd 3029
        '************************************
        If wDftHtmlQuant > 0 Then
            ' The wDftHtml block takes wDftHtmlQuant lines. If it would reach the page limit, a
            ' new page with the full header is started first, so the block is not split across
            ' pages.
            If wLinhas + wDftHtmlQuant >= wCorridasPorPagina Then
                FaturasHtml.Append(FimDePagina)
                wLinhas = 0
                wPagina += 1
                FaturasHtml.Append(FAcentosHtml((wFaturaHtml & CabCorridas).Replace("[HeadHtml]", wHeadHtml).Replace("[CrfCc]", WebUtility.HtmlEncode(wCrfCc)).Replace("[Pagina]", wPagina)))
                wHeadHtml = ""
            End If
            wLinhas += wDftHtmlQuant
            FaturasHtml.Append(String.Format("      <tr><td colspan=" & Chr(34) & "10" & Chr(34) & " style=" & Chr(34) & "border: solid 1px; text-align: right; font-family: courier;" & Chr(34) & "><b>{0}</b></td></tr>{1}", wDftHtml, vbCrLf))
        End If
        ' The spreadsheet is produced only when at least one ride row was collected.
        If Planilha.Length > 0 Then
            Dim OutFile As StreamWriter
            ' Files go to a Planilhas folder under wpPastaDocumentos, which is created on first
            ' use.
            Dim NomeArq As String = String.Format("{0}\Planilhas", wpPastaDocumentos)
            If Not IO.Directory.Exists(NomeArq) Then IO.Directory.CreateDirectory(NomeArq)
            ' Contract and invoice are padded to at least three digits. For example, contract 5
            ' and invoice 42 give CT005_FAT042.xls. An existing file with that name is
            ' overwritten.
            NomeArq = String.Format("{0}\CT{1}_FAT{2}.xls", NomeArq, Format(cCLD.Contrato, "#000"), Format(cFTR.Fatura, "#000"))
            OutFile = New StreamWriter(NomeArq, False, New System.Text.UTF8Encoding)
            OutFile.WriteLine("<!doctype html>")
            OutFile.WriteLine("<html lang='pt-BR'>")
            OutFile.WriteLine("  <head>")
            OutFile.WriteLine("    <meta charset='utf-8' />")
            ' The trade name is used when present, otherwise the client name. The due date comes
            ' from cDBT rather than cFTR.
            OutFile.WriteLine(String.Format("    <title>Contrato {0}-{1} ", Format(cCLD.Contrato, "#000"), If(cCLD.NomeFantasia = "", cCLD.Nome, cCLD.NomeFantasia)) & String.Format("Fatura {0} Vencimento {1}</title>", Format(cFTR.Fatura, "#000"), cDBT.Vencimento.ToShortDateString))
            OutFile.WriteLine("    <style>")
            OutFile.WriteLine("      th {font-size: 11pt; font-family: Calibri; padding: 2px; background-color: #e0e0e0;}")
            OutFile.WriteLine("      td {font-size: 11pt; font-family: Calibri; padding: 2px;}")
            OutFile.WriteLine("    </style>")
            OutFile.WriteLine("  </head>")
            OutFile.WriteLine("  <body>")
            OutFile.WriteLine(String.Format("    <h2><b>Contrato: {0}-{1} ", Format(cCLD.Contrato, "#000"), If(cCLD.NomeFantasia = "", cCLD.Nome, cCLD.NomeFantasia)) & String.Format("Fatura: {0} Vencimento: {1}<b></h2>", Format(cFTR.Fatura, "#000"), cDBT.Vencimento.ToShortDateString))
            OutFile.WriteLine("    <table>")
            ' The header cells are conditional in the same way and in the same order as the row
            ' cells built in the loop.
            OutFile.WriteLine("      <tr><th>qru</th><th>voucher</th><th>valor</th><th>data</th><th>início</th><th>km</th><th>pref</th><th>contrato</th>" & String.Format("{0}{1}", If(cCLD.Matricula = 3, "", "<th>matrícula</th>"), If(cCLD.CcTitulo = "", "", String.Format("<th>{0}</th>", cCLD.CcTitulo))) & String.Format("<th>usuário</th><th>origem</th><th>destino</th>{0}", If(cCLD.Extra1Titulo = "", "", String.Format("<th>{0}</th>", cCLD.Extra1Titulo))) & String.Format("{0}</tr>", If(cCLD.Extra2Titulo = "", "", String.Format("<th>{0}</th>", cCLD.Extra2Titulo))))
            OutFile.Write(Planilha.ToString)
            OutFile.WriteLine("    </table>")
            OutFile.WriteLine("  </body>")
            OutFile.WriteLine("</html>")
            ' Flushing and closing release the file so it can be opened right after the invoice is
            ' built.
            OutFile.Flush()
            OutFile.Close()
            OutFile.Dispose()
        End If

    End Sub

End Class
