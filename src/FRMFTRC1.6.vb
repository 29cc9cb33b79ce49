' Runs the print/publish action for the invoices selected in DvwFaturas. It first validates the
' options and builds a sorted list of invoice keys. For each invoice that is not cancelled, it
' loads the invoice, debit and contract records into form-level fields, then builds HTML for the
' bank slip, the invoice and an e-mail summary. Each page is uploaded by FTP and its URL is saved
' in TB_FTR, and the summary is e-mailed or opened in Chrome. Protocols and the NF mirror are
' appended across the whole loop and written once at the end. An optional PDF is made only when a
' single invoice is selected.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Text
Imports QRCoder

Partial Public Class FRMFTRC1
    Inherits Form

    ''' <summary>
    ''' All the per-invoice values are kept in form-level fields, so each one must be set before the
    ''' FMontarBoleto, FMontarFatura and FMontarProtocolo calls that follow it. Every Exit Sub
    ''' inside the Try leaves the method directly, so the FFrmDefault call at the end runs only
    ''' after a normal finish or a caught exception.
    ''' </summary>
    Private Sub ImprimirGerarPdfBtn_Click(sender As Object, e As EventArgs) Handles ImprimirGerarPdfBtn.Click
        '
        Dim wQtBoletosNaoRegistrados = 0, wBoletosNaoRegistrados$ = ""
        ' This list is shared by every invoice in the loop and is cleared before each invoice's
        ' recipients are added.
        Dim lDestinatariosEmails As New List(Of String)
        ' rotina(0) is the summary template and rotina(1) receives the filled copy. The {0}
        ' markers are filled with Replace rather than String.Format because the CSS braces in the
        ' template would be read as invalid format items.
        Dim rotina$() = {"<html lang='pt-BR'>{0}  <head>{0}    <meta charset='utf-8' />{0}    <title>[Titulo]</title>{0}    <style>{0}" & vbTab & "  *     {border-collapse: collapse;}{0}      *.tc  {color: #848484;}{0}      td    {padding: 10px; border-top: 1px solid black; border-bottom: 1px solid black;}{0}      table {margin: 20px 50px; border-left: 1px solid black; border-right: 1px solid black;}{0}    </style>{0}  </head>{0}  <body>{0}    <div style='display: flex; justify-content: center;'>{0}    <table style='width: 640px;'>{0}" & vbTab & "  <tr><td colspan=5 align='center'><img width='200' src='[UrlLogo]'></td></tr>{0}      <tr><td colspan=4><span class='tc'>Empresa</span><br />[Nome]<br />[EnderecoNumeroCompl]<br />[Bairro] - [Cidade] - [Estado]<br />[Cep]{0}          [Destinatarios]</td>{0}" & vbTab & "      <td colspan=1 style='vertical-align: top; width: 125px;'><span class='tc'>Contrato</span><br />[Contrato]</td></tr>{0}[TextoEnvioFatura]      <tr><td><span class='tc'>Fatura</span><br />[Fatura]</td>{0}          <td><span class='tc'>[BoletoLbl]</span><br />[Boleto]</td>{0}          <td><span class='tc'>Nota Fiscal</span><br />[Nf]</td>{0}          <td><span class='tc'>Vencimento</span><br />[Vencimento]</td>{0}          <td><span class='tc'>Valor</span><br />[VrDebito]</td></tr>[ContaCredito]{0}    </table><br />{0}    <div>{0}  </body>{0}</html>{0}", "---"}
        ' Filled with String.Format as {0} line break, {1} invoice, {2} URL and {3} suffix, so the
        ' suffix Boleto, Fatura or Resumo picks the FtrUrl column to update. The script selects an
        ' empty string on commit, or a message after a rollback, and the caller checks that
        ' scalar.
        Dim rotinaSqlScripts$() = {"begin try{0}  begin tran{0}    declare @Fatura     int={1}{0}            @Url{3}  varchar(max)={2}{0}            @AlteradoEm datetime=SysDateTime(){0}{0}    update  TB_FTR set FtrUrl{3}=@Url{3} where FtrFatura=@Fatura{0}    select ''{0}  commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível atualizar {3} '+ltrim(str(@Fatura))+' na WEB'{0}end catch{0}", "---"}
        Try
            Dim wFaturasComEnvioPorEmail%

            ' When the setting is on, this attribute is injected into the slip body through the
            ' [CodigoBarrasClass] placeholder; otherwise the placeholder is emptied.
            Dim YCodigoBarraClass$ = If(UtilizarFonteCiaItft, "class='CodigoBarra' ", "")

            'Variáveis zeradas para todos, quando já há uma fatura gravada na tabela FTR
            wQtBoletosBancarios = 0 : wContaRegistro = 0 : wPcMoraDiferenciada = 0 : cCtaRegistro = New CTA : cCTA = New CTA

            'Tratamento de data de pagamento, caso preenchida, típica para cobrança Bradesco/BEC
            RemoveHandler DvwBoletos.CurrentCellChanged, AddressOf DvwBoletos_CurrentCellChanged
            ' A filled payment date is checked through STxtLostFocus, and only a Tag containing
            ' "|OK" is accepted; a bad date stops the whole run before anything is built.
            If PagamentoTxt.Text <> "" Then
                STxtLostFocus(PagamentoTxt)
                If Not PagamentoTxt.Tag.ToString.Contains("|OK") Then
                    FSemErrosAlertas("Data para pagamento incorreta", "") : Exit Sub
                Else
                    ' With a valid payment date, the invoice demonstrative option is switched off.
                    FaturasChk.Checked = False   'Não marca automaticamente (tabela nenhuma linha está marcada)
                End If
            End If

            'Caso escolha boleto bancário em arquivo pdf, mas haja faturas prévias, não permite a impressão de boletos (conta = 0 na tabela DBT)
            If DvwFaturas.SelectedRows.Count = 1 Then
                ' A preview invoice selected alone cannot print slips, so the request is turned
                ' into invoice printing.
                If FBoolean(DvwFaturas.Item("prévia", iFatura).Value) And BoletosBancariosChk.Checked Then
                    FaturasChk.Checked = True
                    BoletosBancariosChk.Checked = False
                End If
            End If

            ' At least one of the three outputs must be chosen, otherwise nothing is done.
            If Not FaturasChk.Checked And Not ProtocolosChk.Checked And Not BoletosBancariosChk.Checked Then
                FSemErrosAlertas($"Selecione o que deseja imprimir:{vbCrLf}{vbCrLf}demonstrativos / protocolos / boletos", "") : Exit Sub
            End If

            'Carregando/Limpando listas
            lFaturas.Clear() : wQtFaturas = 0 : wVrCorridas = 0 : wFaturasComEnvioPorEmail = 0

            'Montar lista de faturas 
            For Each iRow As DataGridViewRow In DvwFaturas.SelectedRows
                ' The grid row index is stored next to the invoice number so later steps can read
                ' the row's other columns after sorting.
                Dim xFatura = iRow.Index
                ' Both parts are zero-padded to six digits so that the plain string sort orders
                ' numerically. Example: invoice 1234 at row 7 becomes "001234,000007", which sorts
                ' before "012000,000002".
                lFaturas.Add(FTexto(DvwFaturas.Item("fatura", xFatura).Value, 0).PadLeft(6, "0") & "," & xFatura.ToString.PadLeft(6, "0"))
                ' The total feeds the status text only.
                wVrCorridas += Fdecimal(DvwFaturas.Item("vr.corridas", xFatura).Value)
                'Envios por e-mail
                wFaturasComEnvioPorEmail += If(FTexto(DvwFaturas.Item("envio", xFatura).Value, 0) = "E", 1, 0)

                ' wQtFaturas equals the number of selected rows, so zero means no selection.
                wQtFaturas += 1
            Next
            '
            If wQtFaturas = 0 Then
                FSemErrosAlertas("Selecione ao menos uma fatura", "") : Exit Sub
            End If
            '
            wLogo = String.Format("e{0}.png", wFtrEmpresa.ToString.PadLeft(3, "0"))
            ' Example: three invoices with a total of 1500 give "3 faturas" followed by the masked
            ' 1500.
            wStatus = $"{wQtFaturas} faturas {FdecimalMask(wVrCorridas, True, True, 0)}"
            FTxtTextoCor(StatusTxt, "", Color.LightGreen, True)
            '
            BoletoHtml = BoletoClienteBodyHtml.Replace("[L]", L).Replace("[CodigoBarrasClass]", YCodigoBarraClass)
            '
            lFaturas.Sort()
            '
            If lEmpresaDados(1).Banner = "" Then
                ' When the first company has no banner, one banner per company is read from
                ' FOcrSelect, keyed by the company index padded to three digits; index 2 reads
                ' "BannerE002".
                For I = 0 To aEmpresa.Count - 1
                    lBanner.Add(FOcrSelect("HTML", $"BannerE{I.ToString.PadLeft(3, "0")}", JalviRenSql.Connection, False, "").Replace("{0}", vbCrLf))
                Next
            Else
                ' Otherwise each company's banner is copied straight from lEmpresaDados.
                For I = 0 To lEmpresaDados.Count - 1
                    lBanner.Add(lEmpresaDados(I).Banner)
                Next
            End If
            '
            wQtFaturasHtml = 0
            ' Setting the builder to Nothing is what lets the loop create a fresh protocol builder
            ' for this run.
            wQtProtocolosHtml = 0 : ProtocolosHtml = Nothing
            wQtBoletosHtml = 0
            ' Both flags are set to True once per run, before the first invoice is assembled.
            PrimeiraFatura = True
            PrimeiraQuebraDePagina = True
            '
            Dim EnviosPorEmailErros$ = ""
            ' The user is asked only when e-mail sending is off and at least one selected invoice
            ' is marked for e-mail; answering Yes switches it on for the whole run.
            If Not EnviarEmailChk.Checked Then
                If wFaturasComEnvioPorEmail > 0 Then
                    If FYesNo("Quer enviar por e-mail?", MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        EnviarEmailChk.Checked = True
                    End If
                End If
            End If
            '
            For I = 0 To lFaturas.Count - 1
                ' The sorted key is split back into the invoice number and the grid row index.
                wFtrFatura = lFaturas.Item(I).Split(",")(0)
                iFatura = lFaturas.Item(I).Split(",")(1)
                ' The page and line counters start again for each invoice, together with the
                ' marker value in wCcAnterior.
                wCcAnterior = "[■][■][■]"
                wPagina = 0
                wLinhas = 0
                ' The company comes from the invoice's own row, so one run can mix invoices of
                ' several companies.
                wFtrEmpresa = FInteiro(DvwFaturas.Item("empresa", iFatura).Value)

                'Carregando as classes necessárias
                cFTR = New FTR(wFtrEmpresa, wFtrFatura)
                cDBT = New DBT(cFTR.Empresa, 1, cFTR.Fatura, 0)
                cCLD = New CLD(cFTR.Contrato)
                cCldCobranca = New CldCobranca(cFTR.Contrato)

                ' A cancelled invoice only shows a warning and is skipped; the loop goes on to the
                ' next one.
                If cFTR.StatusLeitura = 0 Then
                    FMsg($"A fatura ({wFtrEmpresa}) {wFtrFatura} foi cancelada", MessageBoxIcon.Warning)
                Else

                    'Verificando se a pasta destino das faturas existe
                    If Not Directory.Exists($"{wpPastaDocumentos}\Faturas") Then Directory.CreateDirectory($"{wpPastaDocumentos}\Faturas")

                    'Iniciando o Html do Boleto
                    BoletoHtmlTitulo = $"b{cFTR.Fatura}_{cFTR.Contrato}"
                    ' All working files go to the Faturas folder under Documents, named by prefix,
                    ' invoice and contract. Example: invoice 1234 on contract 56 gives
                    ' b1234_56.html, f1234_56.html and r1234_56.html.
                    BoletosArquivoHtml = $"{wpPastaDocumentos}\Faturas\{BoletoHtmlTitulo}.html"
                    ' The slip builder starts from the shared head template, which FMontarBoleto
                    ' then extends.
                    BoletosHtml = New StringBuilder(BoletoClienteHeadHtml.Replace("[L]", L).Replace("[ImgSrc]", wImgSrc).Replace("[Titulo]", BoletoHtmlTitulo))

                    'Iniciando o Html da Fatura
                    FaturaHtmlTitulo = $"f{cFTR.Fatura}_{cFTR.Contrato}"
                    FaturasArquivoHtml = $"{wpPastaDocumentos}\Faturas\{FaturaHtmlTitulo}.html"
                    ' The invoice builder starts empty and is filled by FMontarFatura.
                    FaturasHtml = New StringBuilder

                    'Caminhos do Resumo em html
                    ResumoHtmlTitulo = $"r{cFTR.Fatura}_{cFTR.Contrato}"
                    ResumosArquivoHtml = $"{wpPastaDocumentos}\Faturas\{ResumoHtmlTitulo}.html"

                    ' The protocol file and its builder are created only for the first invoice of
                    ' the run that is not cancelled, and every invoice is appended to the same
                    ' builder. Example: a single invoice 1234 on contract 56 gives
                    ' FT_1234_CT_56_protocolo.html; several invoices give Protocolos.html.
                    If ProtocolosHtml Is Nothing Then
                        ProtocolosArquivoHtml = $"{wpPastaDocumentos}\Faturas\{If(lFaturas.Count = 1, $"FT_{cFTR.Fatura}_CT_{cFTR.Contrato}_protocolo", "Protocolos")}.html"
                        ' The protocol header comes from FOcrSelect, with each "{0}" turned into a
                        ' line break.
                        ProtocolosHtml = New StringBuilder(FOcrSelect("HTML", "RPTFTRC1PH", JalviRenSql.Connection, False, "").Replace("{0}", vbCrLf))
                    End If

                    'Atributos para busca do Contrato, Fatura e para os dvws de consumo e cobrança = BUSCAR AS INFORMAÇÕES QUE INTERESSAM NAS CLASSES
                    wFtrContrato = FInteiro(DvwFaturas.Item("contrato", iFatura).Value)
                    wFtrFaturamento = FData(DvwFaturas.Item("faturamento", iFatura).Value, False)
                    wFtrVencimento = FData(DvwFaturas.Item("vencimento", iFatura).Value, False)
                    wFtrQtBoletos = FInteiro(DvwFaturas.Item("boletos", iFatura).Value)
                    wFtrVrLiquido = Fdecimal(DvwFaturas.Item("vr.líquido", iFatura).Value)
                    wFtrVrEmpresa1 = Fdecimal(DvwFaturas.Item("vr.empresa1", iFatura).Value)
                    wFtrVrEmpresa2 = Fdecimal(DvwFaturas.Item("vr.empresa2", iFatura).Value)
                    wFtrVrConveniadas = Fdecimal(DvwFaturas.Item("vr.conveniadas", iFatura).Value)

                    wFtrPrevia = FBoolean(DvwFaturas.Item("prévia", iFatura).Value)
                    ' The fine is stored as a fraction; 2 in the grid becomes 0.02.
                    wFtrPcMulta = Fdecimal(DvwFaturas.Item("% multa", iFatura).Value) / 100
                    ' The monthly interest percent becomes a daily fraction. Example: 1 gives 1 /
                    ' 30 / 100, about 0.000333 per day.
                    wFtrPcMora = Fdecimal(DvwFaturas.Item("% mora", iFatura).Value) / 30 / 100

                    wDbtNossoNumero = FTexto(DvwFaturas.Item("nosso núm", iFatura).Value, 0)

                    '________________________________________________________________________________________________________________________________________
                    'INICIANDO A MONTAGEM DA FATURA
                    'Verificando se o contrato existe
                    If cCLD.StatusLeitura = 0 Then
                        ' A missing contract stops the whole run, including the invoices still in
                        ' the list and all the closing steps.
                        FMsg("Contrato não encontrado: " & wFtrContrato, MessageBoxIcon.Warning) : Exit Sub
                    Else
                        FTxtTextoCor(StatusTxt, "Processando fatura " & wFtrFatura, Color.Yellow, True)

                        '1- Montando a DvwBoletos (a principal impressão é pela fatura, contendo nos sub-reports, os boletos)
                        Dim OrderBy$() = {"", "CrfPrestador, CrfQru", "CrfVoucher", "CrfData, CrfInicio, CrfVrCorrida desc", "CrfVrCorrida desc, CrfData, CrfInicio"}
                        If FaturasChk.Checked Then
                            'inicializando o espelho de NF
                            If GerarEspelhoNf And wQtFaturasHtml = 0 Then
                                wQtEspelhos = 0
                                ArquivoNfHtml = $"{wpPastaDocumentos}\NFs.html"
                                ArquivoNfBat = $"{wpPastaDocumentos}\NFs.bat"
                                SwNf = New StreamWriter(ArquivoNfBat, False, Encoding.GetEncoding(850))
                                SwNf.Write($"@echo off{vbCrLf}cmd.exe /c start chrome.exe ""{ArquivoNfHtml}""{vbCrLf}exit{vbCrLf}")
                                SwNf.Close()
                                SwNf = New StreamWriter(ArquivoNfHtml, False, Encoding.UTF8)
                                SwNf.Write($"<!DOCTYPE html><html lang='pt-br'>{vbCrLf}    <head>{vbCrLf}        <meta charset='utf-8'>{vbCrLf}    </head>{vbCrLf}    <body>{vbCrLf}        <h2>Espelho para emissão de NF</h2>{vbCrLf}")
                            End If
                            ' Cost-centre grouping comes first except for the two models without
                            ' cost centres. Example: sort setting 3 on another model gives "CrfCc,
                            ' CrfData, CrfInicio, CrfVrCorrida desc".
                            wOrderBy = If({ECldModeloFat.SemCc, ECldModeloFat.CcSemTotais}.Contains(cCLD.ModeloFat), "", "CrfCc, ") &
                                       OrderBy(cCLD.Ordenacao)
                            ' The trip rows of this invoice are loaded with their image URL, if
                            ' any. The grid row count is later compared with the invoice's slip
                            ' count.
                            wSelect = $"select C.*,I.IblUrl from TB_CRF[C] left join TB_IBL[I] on IblId=CrfId where CrfEmpresaFtr={wFtrEmpresa} and CrfFatura={wFtrFatura} and CrfContrato={wFtrContrato} order by {wOrderBy}{vbCrLf}"
                            FDvwFill(DvwBoletos, JalviRenSql.Connection, wSelect, "", False, False, True, "")

                            'Dvw Demonstrativo
                            'Detalhar as despesas com vouchers
                            wDftHtml = "" : wDftHtmlQuant = 0
                            ' The breakdown lists services, then each addition or deduction from
                            ' TB_DFT, then the net value. Additions come first because "R" sorts
                            ' after "D" in descending order.
                            If DemonstrarAcrescimentosDeducoesNoTotal Then
                                '
                                Dim DftSelect = $"select HtrTipo[tipo], HtrNome[nome], DftValor[valor] from TB_DFT{vbCrLf}" &
                                                $"       left join TB_HTR on HtrHistorico=DftHistorico{vbCrLf}" &
                                                $"       where DftEmpresa={cFTR.Empresa} and DftFatura={cFTR.Fatura}" &
                                                "       order by HtrTipo desc, DftHistorico"

                                FDvwFill(DvwDft, JalviRenSql.Connection, DftSelect, "", False, False, True, "")
                                '
                                If cFTR.VrCorridas > cFTR.VrConveniadas Then
                                    ' Own services are shown as the trips total minus the partner
                                    ' part, so the line appears only when that difference is
                                    ' positive. Example: 1000 in trips and 200 by partners give
                                    ' 800 here and 200 on the next line.
                                    wDftHtml$ += $"{"(+) Serviços prestados".PadRight(64, ".")}: {FdecimalMask(cFTR.VrCorridas - cFTR.VrConveniadas, True, False, 0).PadLeft(14).Replace(" ", "&nbsp;")}<br />{vbCrLf}"
                                End If
                                '
                                If cFTR.VrConveniadas > 0 Then
                                    wDftHtml$ += $"{"(+) Serviços prestados por conveniadas".PadRight(64, ".")}: {FdecimalMask(cFTR.VrConveniadas, True, False, 0).PadLeft(14).Replace(" ", "&nbsp;")}<br />{vbCrLf}"
                                End If
                                '
                                If cFTR.VrCorridas > cFTR.VrConveniadas Then
                                    ' The line count grows with each breakdown line: the two
                                    ' service lines, one per TB_DFT row and the net line. Two
                                    ' service lines and two TB_DFT rows give 5.
                                    wDftHtmlQuant += 1
                                End If
                                If cFTR.VrConveniadas > 0 Then
                                    wDftHtmlQuant += 1
                                End If
                                '
                                For D = 0 To DvwDft.Rows.Count - 1
                                    ' A type of "R" is shown as an addition and any other type as
                                    ' a deduction.
                                    Dim wTipo$ = FTexto(DvwDft.Item("tipo", D).Value, 0)
                                    Dim wNomeHtr$ = FTexto(DvwDft.Item("nome", D).Value, 0)
                                    Dim wValor As Decimal = Fdecimal(DvwDft.Item("valor", D).Value)
                                    ' Names are padded to 60 because the 4-character "(+) " or
                                    ' "(-) " prefix brings them to the same 64 columns as the
                                    ' fixed labels. Values are padded to 14, with spaces turned
                                    ' into &nbsp; so the HTML keeps the alignment.
                                    wDftHtml$ += $"{If(wTipo = "R", "(+) ", "(-) ")}{wNomeHtr.PadRight(60, ".")}: {FdecimalMask(wValor, True, False, 0).PadLeft(14).Replace(" ", "&nbsp;")}<br />{vbCrLf}"
                                    wDftHtmlQuant += 1
                                Next
                                ' The four leading spaces line the net label up with the "(+) "
                                ' and "(-) " prefixes.
                                wDftHtml$ += $"{"    Valor líquido".PadRight(64, ".")}: {FdecimalMask(cFTR.VrLiquido, True, False, 0).PadLeft(14).Replace(" ", "&nbsp;")}"
                                wDftHtmlQuant += 1
                            End If

                            '2- Iniciando a montagem dos boletos
                            If cFTR.QtBoletos = DvwBoletos.RowCount Then
                                'Bastante para imprimir e emitir boletos: estarão registrados ou tem uma conta selecionada e uma remessa preenchida
                                If Not cFTR.Previa And cDBT.Situacao = 1 And cFTR.ContaCredito = 0 Then 'Não imprime boleto se for de crédito em conta (em 09/2023 parece que essa rotina não faz sentido)
                                    ' A slip counts as printable when it is registered, or when
                                    ' the setting allows it and both an account and a remittance
                                    ' number are set.
                                    If (cDBT.Registrado Or (ParaImprimirBoletosBastaGerarRemessa And cDBT.Conta > 0 And cDBT.NumRemessa > 0)) Then
                                        'Informações da empresa na conta deste boleto
                                        If cCTA.Conta <> cDBT.Conta Then 'Sempre que houvere mudança de conta, rebusca as informações, para evitar que registrar tenha consultas demais
                                            cCTA = New CTA(cDBT.Conta)
                                            ' The payee data is taken from lEmpresaDados, indexed
                                            ' by the invoice's company number.
                                            cCTA.CedentePessoa = lEmpresaDados(wFtrEmpresa).Pessoa
                                            cCTA.CedenteCpfCnpj = lEmpresaDados(wFtrEmpresa).CpfCnpj
                                            cCTA.CedenteCpfCnpjMask = lEmpresaDados(wFtrEmpresa).CpfCnpjMask
                                            cCTA.CedenteNome = lEmpresaDados(wFtrEmpresa).Nome

                                            ' The account used for registration comes from a
                                            ' setting, and the slip's own account is used when
                                            ' that setting gives no value.
                                            wContaRegistro = FInteiroDefault(FInteiro(FOcrSelect($"Cobrança conta {cCTA.Conta} / registrar na conta")), cCTA.Conta)    'Como é datagrid, não pode usar lo ou txt (sem o prompt)
                                            cCtaRegistro = New CTA(wContaRegistro)
                                            ' The per-account differentiated interest is converted
                                            ' from monthly percent to a daily fraction, just like
                                            ' the grid value.
                                            wPcMoraDiferenciada = Fdecimal(FOcrSelect($"Cobrança conta {cCtaRegistro.Conta} / mora diferenciada")) / 100 / 30
                                            'Recalculo da Mora (a mora pode ser diferenciada por conta)
                                            wFtrPcMora = Fdecimal(DvwFaturas.Item("% mora", iFatura).Value) / 30 / 100
                                        End If
                                        ' The differentiated rate replaces the invoice rate only
                                        ' when both are positive. Example: a grid rate of 1
                                        ' (0.000333 per day) with a differentiated 2 becomes
                                        ' 0.000667.
                                        If wFtrPcMora > 0 And wPcMoraDiferenciada > 0 Then wFtrPcMora = wPcMoraDiferenciada

                                        ' The slip body is added to the slip builder, which is
                                        ' then closed and saved.
                                        FMontarBoleto(I, BoletosHtml)
                                        BoletosHtml.Append(FimDoHtml)
                                        File.WriteAllText(BoletosArquivoHtml, BoletosHtml.ToString)

                                        'Enviando o boleto para a web
                                        Dim WebBoletoPasta$ = FPastaWeb("faturas/f", cFTR.Fatura)
                                        ' The parent folder is created before the invoice folder.
                                        ' Example: "a/b/c/" is trimmed to "a/b/c", cut after its
                                        ' last slash to "a/b/", and then both "a/b/" and "a/b/c/"
                                        ' are created.
                                        FFtpCreateDirectory(lEmpresaDados(1), WebBoletoPasta.Remove(WebBoletoPasta.TrimEnd("/"c).LastIndexOf("/") + 1)) : FFtpCreateDirectory(lEmpresaDados(1), WebBoletoPasta)
                                        Dim WebBoletoArquivo$ = FArquivoWeb("b", cFTR.Fatura, BoletosArquivoHtml, True, cFTR.Fatura)
                                        ' The URL is stored in TB_FTR only when the upload result
                                        ' passes the check.
                                        Dim wResultadoBoleto$ = FFtpUpLoadFile(lEmpresaDados(1), BoletosArquivoHtml, WebBoletoPasta & WebBoletoArquivo, True, Nothing)
                                        If FSemErrosAlertas(wResultadoBoleto, "") Then
                                            'Atualizando a variável rotinas no SqlsqlScriptsForaDeFormatting
                                            rotinaSqlScripts(1) = String.Format(rotinaSqlScripts(0), vbCrLf, FSqlNumeric(cFTR.Fatura, ",", True), FSqlStr(WebBoletoPasta & WebBoletoArquivo, True, ","), "Boleto")
                                            wStatus = FTexto(FSqlExecuteScalar(rotinaSqlScripts(1)), 0)
                                            If FSemErrosAlertas(wStatus, "") Then
                                                ' The in-memory URL is set only after the database
                                                ' update succeeds, so the summary's slip link
                                                ' reflects a stored URL.
                                                cFTR.UrlBoleto = WebBoletoPasta & WebBoletoArquivo
                                            End If
                                        End If
                                        'Excluindo o Html do Boleto
                                        File.Delete(BoletosArquivoHtml)
                                    Else 'Não foi emitido por não ter conta ou remessa selecionada
                                        ' The document numbers are joined with ", "; "123"
                                        ' followed by "456" gives "123, 456".
                                        wQtBoletosNaoRegistrados += 1 : wBoletosNaoRegistrados = wBoletosNaoRegistrados & If(wBoletosNaoRegistrados = "", "", ", ") & cDBT.Documento
                                    End If
                                End If

                                '* Gerando o HTML da FATURA'               
                                FMontarFatura()
                                ' The invoice page is closed with UltimaFatura before it is saved.
                                FaturasHtml.Append(UltimaFatura)
                                File.WriteAllText(FaturasArquivoHtml, FaturasHtml.ToString)
                                '
                                Dim WebFaturaPasta$ = FPastaWeb("faturas/f", cFTR.Fatura)
                                FFtpCreateDirectory(lEmpresaDados(1), WebFaturaPasta.Remove(WebFaturaPasta.TrimEnd("/"c).LastIndexOf("/") + 1)) : FFtpCreateDirectory(lEmpresaDados(1), WebFaturaPasta)
                                Dim WebFaturaArquivo$ = FArquivoWeb("f", cFTR.Fatura, FaturasArquivoHtml, True, cFTR.Fatura)
                                ' Uploading the invoice page uses the same folder steps as the
                                ' slip. The summary and the e-mail are built only when this upload
                                ' succeeds.
                                Dim wResultado$ = FFtpUpLoadFile(lEmpresaDados(1), FaturasArquivoHtml, WebFaturaPasta & WebFaturaArquivo, True, Nothing)
                                If FSemErrosAlertas(wResultado, "") Then
                                    'Atualizando a variável rotinas no SqlsqlScriptsForaDeFormatting
                                    rotinaSqlScripts(1) = String.Format(rotinaSqlScripts(0), vbCrLf, FSqlNumeric(cFTR.Fatura, ",", True), FSqlStr(WebFaturaPasta & WebFaturaArquivo, True, ","), "Fatura")
                                    wStatus = FTexto(FSqlExecuteScalar(rotinaSqlScripts(1)), 0)
                                    ' The PDF step after the loop reads this file for a single invoice.
                                    If Not (lFaturas.Count = 1 And GerarPdfChk.Checked) Then File.Delete(FaturasArquivoHtml)
                                    If FSemErrosAlertas(wStatus, "") Then
                                        'Atualizando a tabela FTR
                                        cFTR.UrlFatura = WebFaturaPasta & WebFaturaArquivo

                                        'Montando o resumo para a cobrança
                                        'Criando a linha de Xml na nota fiscal
                                        Dim wTextoXml$ = ""
                                        ' The XML download link is added only when the invoice has
                                        ' an NF and an XML URL. The download name is built from
                                        ' the trade name with its spaces removed, plus the NF and
                                        ' invoice numbers.
                                        If cFTR.Nf > 0 And cFTR.UrlXml <> "" Then
                                            wTextoXml = $"&nbsp;{L}                                                       <a href='{lEmpresaDados(cFTR.Empresa).ImgSrc}{cFTR.UrlXml}'" +
                                                        $" download='{lEmpresaDados(cFTR.Empresa).NomeFantasia.Replace(" ", "")}_nf_{cFTR.Nf}_fatura_{cFTR.Fatura}.xml'>XML</a></td>{L}"
                                        End If
                                        '2) Criando o html da fatura para a nota fiscal e para os boletos / retirando o resumo
                                        'Será impresso sempre em formato pdf na pasta Documentos
                                        '
                                        'Monstando informações de fatura, boleto, xml, nf para exibição
                                        Dim wFatura$ = $"<a href='{lEmpresaDados(1).ImgSrc}/{cFTR.UrlFatura}' target='_blank'>{Format(cFTR.Fatura, "###,000")}</a>"
                                        ' An empty URL becomes &nbsp; so the table cell keeps its
                                        ' height.
                                        Dim wBoleto$ = If(cFTR.UrlBoleto = "", "&nbsp;", $"<a href='{lEmpresaDados(1).ImgSrc}/{cFTR.UrlBoleto}' target='_blank'>{Format(cFTR.Fatura, "###,000")}</a>")
                                        ' Without an NF the cell gets &nbsp;; otherwise the
                                        ' [UrlXml] slot of wLinkNfFatura receives the XML link, or
                                        ' an empty string.
                                        Dim wXml$ = If(cFTR.Nf = 0, "&nbsp;", wLinkNfFatura.Replace("[UrlXml]", wTextoXml))
                                        '
                                        'Criando a linha com dados de crédito: empresa 1
                                        Dim wContaCreditoHtml$
                                        Dim cCtaCredito As CTA
                                        ' Invoices paid by credit to an account show a bank data
                                        ' row instead of a slip link; type 1 is labelled a current
                                        ' account and any other type a savings account.
                                        If cFTR.ContaCredito = 0 Then
                                            wContaCreditoHtml = ""
                                            cCtaCredito = New CTA
                                        Else
                                            cCtaCredito = New CTA(cFTR.ContaCredito)
                                            wContaCreditoHtml = $"{L}      <tr><td colspan=5><span class='tc'>Dados para pagamento:</span><br />" +
                                                                $"Banco {FValorZ(cCtaCredito.BcoCodigo, 3, 0)}-{cCtaCredito.BcoNome} / " +
                                                                $"Agência {cCtaCredito.AgenciaEdc} / " +
                                                                $"{If(cCtaCredito.Tipo = 1, "Conta Corrente", "Conta Poupança")} {cCtaCredito.BcoContaEdc}</td></tr>"
                                        End If

                                        'Montando o html do resumo para envio de e-mail
                                        '(1)-Preparando a lista de e-mails para envio e o html do resumo
                                        Dim wDestinatariosEmails$ = If(cCLD.EmailFaturamento = "" And UtilizarEmailPrincipalParaEnvioDeFaturas, cCLD.Email, cCLD.EmailFaturamento)

                                        lDestinatariosEmails.Clear()
                                        'Pdf
                                        lDestinatariosEmails.AddRange(wDestinatariosEmails.Replace(",", ";").Split(";"))

                                        'Adicionando o replyTo
                                        If lDestinatariosEmails.Count > 0 Then
                                            If wReplyToEmailFaturas = "" Then
                                                lDestinatariosEmails.Add($"""{lEmpresaDados(cFTR.Empresa).EmailReplyNome}""<{lEmpresaDados(cFTR.Empresa).EmailReplyEndereco}>")
                                            Else
                                                lDestinatariosEmails.Add(wReplyToEmailFaturas)
                                            End If
                                        End If

                                        'expressões condicionais do resumo'''''''''''''''''''''''''''''''''''''''''''''''
                                        'Configuração/Destinatários
                                        Dim wDestinatarios$ = If(IncluirEmailsDestinatariosNoResumo And wDestinatariosEmails <> "",
                                                                 If(IncluirNomesDestinatariosNoResumo,
                                                                    $"<br /><br />{L}A/C {cCLD.Contato}<br />{FDestinatariosLink(wDestinatariosEmails, True, True)}<br />",
                                                                    $"<br /><br />{L}A/C {FDestinatariosLink(wDestinatariosEmails, True, True)}<br />"),
                                                                 "")

                                        'Preenchimento do html
                                        rotina(1) = rotina(0).Replace("{0}", L).
                                                    Replace("[Titulo]", FaturaHtmlTitulo).
                                                    Replace("[UrlLogo]", lEmpresaDados(1).UrlLogo).
                                                    Replace("[Nome]", cCLD.Nome).
                                                    Replace("[EnderecoNumeroCompl]", cCLD.EnderecoNumeroCompl).
                                                    Replace("[Bairro]", cCLD.Bairro).
                                                    Replace("[Cidade]", cCLD.Cidade).
                                                    Replace("[Estado]", cCLD.Estado).
                                                    Replace("[Cep]", cCLD.Cep).
                                                    Replace("[Destinatarios]", wDestinatarios).
                                                    Replace("[Contrato]", cFTR.Contrato).
                                                    Replace("[Fatura]", wFatura).
                                                    Replace("[BoletoLbl]", If(cFTR.ContaCredito = 0, "Boleto", "Pagamento via")).
                                                    Replace("[Boleto]", If(cFTR.Previa, "&nbsp;", If(cFTR.ContaCredito = 0, wBoleto, "Crédito em conta"))).
                                                    Replace("[Nf]", If(cFTR.Previa, "&nbsp;", wXml)).
                                                    Replace("[Vencimento]", If(cFTR.Previa, "&nbsp;", cDBT.Vencimento.ToShortDateString)).
                                                    Replace("[VrDebito]", FdecimalMask(cDBT.VrDebito, True, True, 0)).
                                                    Replace("[ContaCredito]", wContaCreditoHtml).
                                                    Replace("[TextoEnvioFatura]", If(cCLD.Conveniada = 1, TextoEnvioFaturaConveniada, TextoEnvioFatura)).
                                                    Replace("[DiaTardeNoite]", If(Now.Hour < 18, If(Now.Hour < 12, "Bom dia", "Boa tarde"), "Boa noite")).
                                                    Replace("{0}", L).
                                                    Replace("[L]", L)
                                        ' The summary is saved to disk because the e-mail body is
                                        ' read back from this file.
                                        ResumoHtml = rotina(1)

                                        File.WriteAllText(ResumosArquivoHtml, ResumoHtml)

                                        'Atualizar a web e o banco de dados
                                        'Gravar resumo no tb_ftr
                                        Dim Status As Boolean = False
                                        WebFaturaPasta = FPastaWeb("faturas/f", cFTR.Fatura)
                                        ' The folder and file variables are reused for the
                                        ' summary, which takes the "r" prefix and the "Resumo"
                                        ' suffix.
                                        WebFaturaArquivo = FArquivoWeb("r", cFTR.Fatura, ResumosArquivoHtml, True, cFTR.Fatura)
                                        wResultado = FFtpUpLoadFile(lEmpresaDados(1), ResumosArquivoHtml, WebFaturaPasta & WebFaturaArquivo, True, Nothing)
                                        If FSemErrosAlertas(wResultado, "") Then
                                            'Atualizando a variável rotinas no SqlsqlScriptsForaDeFormatting
                                            rotinaSqlScripts(1) = String.Format(rotinaSqlScripts(0), vbCrLf, FSqlNumeric(cFTR.Fatura, ",", True), FSqlStr(WebFaturaPasta & WebFaturaArquivo, True, ","), "Resumo")
                                            wStatus = FTexto(FSqlExecuteScalar(rotinaSqlScripts(1)), 0)
                                            '-------------------------------------------------------------------------------------------------------------------
                                            '(2)-ENVIO DO RESUMO POR E-MAIL
                                            If lDestinatariosEmails.Count = 0 Then
                                                EnviosPorEmailErros &= $"Fatura: {Format(cFTR.Fatura, "###,000")} Contrato: {Format(cCLD.Contrato, "###,000")} sem e-mail para envio{L}"
                                            End If
                                            'Só envia o resumo se for de E-mail
                                            If EnviarEmailChk.Checked And cCLD.TipoEnvio = 1 And lDestinatariosEmails.Count > 0 Then
                                                '*Se a fatura não foi enviada (pode ser que não haja e-mail), montar o resumo em PDF e imprimir
                                                Using Smtp = New SmtpClient
                                                    With Smtp
                                                        .Host = lEmpresaDados(cFTR.Empresa).EmailSmtpServidor
                                                        .Port = lEmpresaDados(cFTR.Empresa).EmailSmtpPorta
                                                        .EnableSsl = lEmpresaDados(cFTR.Empresa).EmailSmtpSsl
                                                        .Credentials = New System.Net.NetworkCredential(lEmpresaDados(cFTR.Empresa).EmailUsuario, lEmpresaDados(cFTR.Empresa).EmailPassword)
                                                    End With
                                                    Using Email = New MailMessage
                                                        With Email
                                                            .From = New MailAddress(lEmpresaDados(cFTR.Empresa).EmailEndereco, lEmpresaDados(cFTR.Empresa).EmailNome)
                                                            ' UTF-8 is used for headers, subject and body so
                                                            ' accented Portuguese text is kept.
                                                            .HeadersEncoding = New System.Text.UTF8Encoding()
                                                            .SubjectEncoding = New System.Text.UTF8Encoding()
                                                            .BodyEncoding = New System.Text.UTF8Encoding()
                                                            .IsBodyHtml = True
                                                        End With
                                                        With Email
                                                            .From = New MailAddress(lEmpresaDados(cFTR.Empresa).EmailEndereco, lEmpresaDados(cFTR.Empresa).EmailNome)

                                                            .ReplyToList.Clear()
                                                            If wReplyToEmailFaturas = "" Then
                                                                .ReplyToList.Add(New MailAddress(lEmpresaDados(cFTR.Empresa).EmailReplyEndereco, lEmpresaDados(cFTR.Empresa).EmailReplyNome))
                                                            Else
                                                                .ReplyToList.Add(New MailAddress(wReplyToEmailFaturas))
                                                            End If

                                                            ' Addresses that fail the check are left out of To
                                                            ' and recorded per invoice; the valid ones still
                                                            ' receive the message.
                                                            .To.Clear()
                                                            For J = 0 To lDestinatariosEmails.Count - 1
                                                                If My.Forms.MDIPrincipal.vMailAddress.IsValid(lDestinatariosEmails(J)) Then
                                                                    .To.Add(lDestinatariosEmails(J))
                                                                Else
                                                                    EnviosPorEmailErros &= $"Fatura: {Format(cFTR.Fatura, "###,000")} Contrato: {Format(cCLD.Contrato, "###,000")} E-mail incorreto: {lDestinatariosEmails(J)}{L}"
                                                                End If
                                                            Next
                                                            ' The default subject says "prévia" or "fatura" and
                                                            ' adds " / nota fiscal" when an NF exists; a custom
                                                            ' subject is only prefixed with "Prévia de " for
                                                            ' previews.
                                                            If AssuntoEnvioFatura = "" Then
                                                                .Subject = $"{lEmpresaDados(cFTR.Empresa).NomeFantasia} / contrato {cFTR.Contrato} / {If(cFTR.Previa, "prévia", "fatura")} {cFTR.Fatura} {If(cFTR.Nf = 0, "", " / nota fiscal")}"
                                                            Else
                                                                .Subject = $"{If(cFTR.Previa, "Prévia de ", "")}{AssuntoEnvioFatura}"
                                                            End If
                                                            ' The file must still exist here, which is why it is
                                                            ' deleted only after the send block.
                                                            .Body = File.ReadAllText(ResumosArquivoHtml)

                                                            Try
                                                                Smtp.Send(Email)
                                                                ' The "1-" and "2-" prefixes make the descending
                                                                ' sort on "obs" after the loop put unsent invoices
                                                                ' first.
                                                                DvwFaturas.Item("obs", iFatura).Value = "1-Envio OK"
                                                                Status = True
                                                            Catch ex As Exception
                                                                ' The exception text is added only on computers
                                                                ' other than the master one.
                                                                EnviosPorEmailErros &= $"Fatura: {Format(cFTR.Fatura, "###,000")} Contrato: {Format(cCLD.Contrato, "###,000")} ERRO AO TENTAR ENVIAR O E-MAIL{If(MDIPrincipal.ComputadorMaster, "", ex.Message)}{L}"
                                                                DvwFaturas.Item("obs", iFatura).Value = "2-Não enviada"
                                                                Status = False
                                                            End Try
                                                        End With
                                                    End Using
                                                End Using
                                            End If
                                            ' The summary file is removed in every case once
                                            ' sending has been tried or skipped.
                                            File.Delete(ResumosArquivoHtml)
                                            If Not Status Then
                                                If FSemErrosAlertas(wStatus, "") Then
                                                    'Atualizando a tabela FTR
                                                    cFTR.UrlFatura = WebFaturaPasta & WebFaturaArquivo
                                                    ' An unsent summary whose database update passed is
                                                    ' opened from the web URL in Chrome, so it can be
                                                    ' sent or printed by hand.
                                                    Shell($"cmd.exe /c start chrome.exe ""{lEmpresaDados(1).ImgSrc}{WebFaturaPasta}{WebFaturaArquivo}""", AppWinStyle.MinimizedFocus)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' The mismatch ends the run and closes the form, so no closing
                                ' steps run.
                                FMsg($"Erro: L2165{vbCrLf}{vbCrLf}Entre em contato com o suporte técnico", MessageBoxIcon.Warning) : Me.Close() : Exit Sub
                            End If
                        End If

                        'Gerando o protocolo
                        If ProtocolosChk.Checked Then
                            ' Each invoice's protocol is appended to the shared builder, which is
                            ' written after the loop.
                            FMontarProtocolo(I, ProtocolosHtml) 'antes de 2023-06-21 era Protocolos1Html (na 2023-06-21 foi concatenado o 2)
                        End If
                    End If
                End If
            Next

            'Verificando se há erros no envio de e-mail
            If EnviosPorEmailErros <> "" Then
                'Trazendo as NÃO-RESOLVIDAS para o início da rolagem
                DvwFaturas.Sort(DvwFaturas.Columns("obs"), System.ComponentModel.ListSortDirection.Descending)
                Me.Refresh()
                FMsg("Verifique na coluna OBS as faturas que não foram enviadas por e-mail", MessageBoxIcon.Warning)

                'Desativa o botão imprimir 
                ImprimirGerarPdfBtn.Enabled = False

                'Identificação do Html
                Dim ErrosArquivoHtml$ = $"{wpPastaDocumentos}erros.html"
                ' The one-element array and ToArray(0) give back just the joined string;
                ' EnviosPorEmailErros goes inside a pre block so each entry keeps its own line.
                Dim ErrosHtml$ = {$"<!doctype html>{L}" +
                                  $"<html>{L}" +
                                  $"  <head>{L}" +
                                  $"    <meta charset='utf-8'{L}" +
                                  $"    <title>Erros no envio de e-mail de faturas</title>{L}" +
                                  $"  </head>{L}" +
                                  $"  <body><pre>{L}" +
                                  $"{EnviosPorEmailErros}" +
                                  $"  </pre></body>{L}" +
                                  $"</html>{L}"
                }.ToArray(0)
                '
                File.WriteAllText(ErrosArquivoHtml, ErrosHtml, Encoding.UTF8)
                '
                Shell($"cmd.exe /c start chrome.exe ""{ErrosArquivoHtml}""", AppWinStyle.MinimizedFocus)
            End If

            'Se não houver sido escolhido um diretório padrão para gravação
            If wPastaFaturas = "" Then wPastaFaturas = $"{wpPastaDocumentos}\Faturas"
            If Not Directory.Exists(wPastaFaturas) Then Directory.CreateDirectory(wPastaFaturas)

            '*Gerar o Pdf apenas da fatura, desde que haja apenas uma fatura e o botão gerar pdf esteja marcado
            If FaturasChk.Checked Then
                ' The NF mirror writer opened for the first invoice is closed here, and the batch
                ' file runs only when at least one mirror was written.
                If GerarEspelhoNf And wQtFaturasHtml > 0 Then
                    'Fecha o Html
                    SwNf.Write($"    </body>{vbCrLf}</html>{vbCrLf}") : SwNf.Flush() : SwNf.Close()
                    If wQtEspelhos > 0 Then
                        'Abrindo o espelho das NFs
                        Shell("""" & ArquivoNfBat & """", AppWinStyle.MinimizedNoFocus)
                    End If
                End If
                ' The PDF is made from the invoice HTML kept on disk, with cFTR holding the only
                ' invoice of the run. The loop retries until it succeeds or the user answers No.
                If lFaturas.Count = 1 And GerarPdfChk.Checked Then
                    Do While Not FGerarPdf(FaturasArquivoHtml, $"{wPastaFaturas}\FT_{cFTR.Fatura}_CT_{cFTR.Contrato}_fatura.pdf", wOrientacao, 630, 891)
                        If FYesNo($"Não foi possível gerar o PDF com a fatura{vbCrLf}{vbCrLf}Quer tentar novamente?", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            Exit Do
                        End If
                    Loop
                End If
            End If
            ' The wording switches to plural for more than one slip. Example: one slip gives
            ' "Boleto não registrado desconsiderado: 1 / Fatura:" followed by a space and the
            ' document. Three slips give the plural forms, with the documents after two line
            ' breaks.
            If wQtBoletosNaoRegistrados > 0 Then FMsg(String.Format("Boleto{1} não registrado{1} desconsiderado{1}: {2} / Fatura{1}:{0}{0}{3}", If(wQtBoletosNaoRegistrados = 1, " ", vbCrLf), If(wQtBoletosNaoRegistrados = 1, "", "s"), wQtBoletosNaoRegistrados, wBoletosNaoRegistrados), MessageBoxIcon.Warning)

            ' The protocol file is written only once, after every invoice has been appended, and
            ' only when at least one protocol was made.
            If ProtocolosChk.Checked And wQtProtocolosHtml > 0 Then
                'Fechamento do Html do protocolo
                ProtocolosHtml.Append(FimDoHtml)
                'Gravação do Html
                File.WriteAllText(ProtocolosArquivoHtml, ProtocolosHtml.ToString)
                'Execução do Html para impressão
                Shell($"cmd.exe /c start chrome.exe ""{ProtocolosArquivoHtml}""", AppWinStyle.MinimizedFocus)
            End If
            '
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            BoletoPnl.Visible = False
            DvwBoletos.Visible = False

        Catch ex As Exception
            ' Any exception ends the whole run at the invoice where it was raised; invoices
            ' already uploaded or e-mailed stay as they are.
            FErro(ex, Me, "")
        End Try
        ' This call is skipped by each early Exit Sub above.
        FFrmDefault(Me, False)
    End Sub

End Class
