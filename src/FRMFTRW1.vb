' Publishes customer invoice statements to the web from a Windows form. A search by contract
' numbers fills a summary grid, and posting turns each selected contract into an HTML statement
' sent out with FFtpUpLoadFile. Postar drives the flow: for each selected summary row it refills
' the invoice grid through ExibirFaturas, and for each invoice it creates any missing tax-invoice
' page and trip spreadsheet, uploads them, records them in TB_PST and writes a table row into the
' statement. The grids hold the working data between steps, so values are read back from grid
' cells. SQL and HTML come from templates held in fields.
Imports System.IO
Public Class FRMFTRW1
    ''' <summary>
    ''' Summary query with one row per contract and its invoice count. {0} is the line break and {1}
    ''' is the optional where clause built in PesquisarBtn_Click. The empty postado and url columns
    ''' only give Postar cells to write into after a successful upload.
    ''' </summary>
    Dim wSelectResumo As String = "select FtrContrato[contrato], CldEmpresa[empresa], count(1)[faturas],''[postado], ''[url] from TB_FTR{0}" + _
                     "       left join TB_CLD[C] on C.CldContrato=FtrContrato{0}" + _
                     "       left join TB_PST[N] on N.PstEmpresa=FtrEmpresa and N.PstTipo=1 and N.PstDocumento=FtrFatura and N.PstTipoUrl='NFE'{0}" + _
                     "       left join TB_PST[V] on V.PstEmpresa=FtrEmpresa and V.PstTipo=1 and V.PstDocumento=FtrFatura and V.PstTipoUrl='VCH'{0}" + _
                     "       left join TB_PST[X] on X.PstEmpresa=FtrEmpresa and X.PstTipo=1 and X.PstDocumento=FtrFatura and X.PstTipoUrl='XLS'{0}" + _
                     "       {1}" + _
                     "group by FtrContrato, CldEmpresa order by FtrContrato{0}"
    ''' <summary>
    ''' Invoice query for one contract, where {1} is the contract number. substring('NS',
    ''' IsNull(FtrPrevia,0)+1, 1) turns 0 or null into N and 1 into S. The descending order by
    ''' billing date is what lets Postar start a new year section only when the year changes.
    ''' </summary>
    Dim wSelectFtr As String = _
                     "declare @Contrato int={1}{0}{0}select FtrContrato[contrato], FtrEmpresa[empresa], FtrFatura[fatura], substring('NS',IsNull(FtrPrevia,0)+1,1)[prévia], FtrNf[nf], FtrCodigoVerificacao[cód.verif], DbtDocumento[boleto],{0}" + _
                     "       FtrFaturamento[faturado], DbtVencimento[vencimento], DbtVrDebito[vr.débito], DbtPagamento[pagamento], DbtVrPagamento[vr.pago], N.PstUrl[url NF], V.PstUrl[url Vouchers],{0}" + _
                     "       DbtSituacao[sit], X.PstUrl[url XLS] from TB_FTR{0}" + _
                     "       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" + _
                     "       left join TB_PST[N] on N.PstEmpresa=FtrEmpresa and N.PstTipo=1 and N.PstDocumento=FtrFatura and N.PstTipoUrl='NFE'{0}" + _
                     "       left join TB_PST[V] on V.PstEmpresa=FtrEmpresa and V.PstTipo=1 and V.PstDocumento=FtrFatura and V.PstTipoUrl='VCH'{0}" + _
                     "       left join TB_PST[X] on X.PstEmpresa=FtrEmpresa and X.PstTipo=1 and X.PstDocumento=FtrFatura and X.PstTipoUrl='XLS'{0}" + _
                     "       where FtrContrato=@Contrato order by FtrFaturamento desc, FtrFatura desc{0}"
    ''' <summary>
    ''' Trip query for one invoice, where {1} is the contract and {2} is the invoice.
    ''' CrfFormaPagto&lt;&gt;8 sits in the join condition, not the where clause, so those trips are
    ''' still listed but get a null url.
    ''' </summary>
    Dim wSelectCrf As String = _
                     "declare @Contrato int={1},{0}        @Fatura   int={2}{0}{0}select CrfContrato[contrato], CrfFatura[fatura], CrfData[data], CrfInicio[inicio], CrfTermino[termino], CrfQru[corrida], CrfKmTotal[km], CrfPrefixo[pref], CrfVrCorrida[valor],{0}" + _
                     "       CrfMatricula[matr], CrfCc[cc], CrfUsuario[usuario], CrfOrigem[origem], CrfDestino[destino], CrfExtra1[extra1], CrfExtra2[extra2], IblUrl[url] from TB_CRF{0}" + _
                     "       left join TB_IBL on IblId=CrfId and CrfFormaPagto<>8 where CrfContrato=@Contrato and CrfFatura=@Fatura order by CrfData, CrfInicio{0}"
    ''' <summary>
    ''' Upsert of one published URL keyed by company, type, document and URL kind, run inside a
    ''' transaction. The declare list has no commas of its own, so the FSqlNumeric and FSqlStr calls
    ''' that fill {1} to {6} must supply them. The script returns an empty string after commit and a
    ''' message after rollback, and callers pass that result to FSemErrosAlertas.
    ''' </summary>
    Dim wInsertUpdatePst As String = _
                     "begin try{0}" + _
                     "    begin tran{0}" + _
                     "        declare @Empresa    tinyint={1}{0}" + _
                     "                @Tipo       tinyint={2}{0}" + _
                     "                @Documento  int={3}{0}" + _
                     "                @TipoUrl    varchar(16)={4}{0}" + _
                     "                @Url        varchar(255)={5}{0}" + _
                     "                @PostadoPor varchar(50)={6}{0}" + _
                     "                @PostadoEm  datetime=SysDateTime(){0}{0}" + _
                     "        if exists (select 1 from TB_PST where PstEmpresa=@Empresa and PstTipo=@Tipo and PstDocumento=@Documento and PstTipoUrl=@TipoUrl){0}" + _
                     "            update TB_PST set PstUrl=@Url, PstPostadoPor=@PostadoPor, PstPostadoEm=@PostadoEm where PstEmpresa=@Empresa and PstTipo=@Tipo and PstDocumento=@Documento and PstTipoUrl=@TipoUrl{0}" + _
                     "        else{0}" + _
                     "            insert TB_PST (PstEmpresa, PstTipo, PstDocumento, PstTipoUrl, PstUrl, PstPostadoPor, PstPostadoEm) values (@Empresa, @Tipo, @Documento, @TipoUrl, @Url, @PostadoPor, @PostadoEm){0}{0}" + _
                     "    commit tran{0}" + _
                     "    select ''{0}" + _
                     "end try{0}{0}" + _
                     "begin catch{0}" + _
                     "    rollback tran{0}" + _
                     "    select 'Não foi possível gravar a URL'{0}" + _
                     "end catch{0}"


    ''' <summary>
    ''' Scratch SQL strings shared between the search handler and Postar, rebuilt before each use.
    ''' </summary>
    Dim wSelect, wWhere As String, wInsertUpdate As String

    Dim wArquivoBat As String = ""
    ''' <summary>
    ''' Remote path of the last upload. Postar reads it after its loop to open the statement when a
    ''' single contract was posted.
    ''' </summary>
    Dim wArquivoWeb As String = ""
    ''' <summary>
    ''' Local path of the statement file. Each contract overwrites it, and it is uploaded before the
    ''' next contract starts.
    ''' </summary>
    Dim wExtratoLocal As String = ""
    Dim wExtratoWeb As String = ""

    ''' <summary>
    ''' Sets up the form as an MDI child whose designer size is also its minimum size, with Enter
    ''' bound to search and Esc bound to exit. FFrmLoadWLS is paired with FFrmSaveWLS in
    ''' FormClosing. Errors go to FErro instead of stopping the load.
    ''' </summary>
    Private Sub FRMFTRW1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwFaturas)
            FDvwBotaoDireitoMouse(DvwCrf)
            FTxtReadOnly(StatusTxt, True, False, True, False, True)
            Me.Text = Me.Name + " - Publicar na web"
            Me.MdiParent = MDIPrincipal
            Me.MinimumSize = Me.Size
            Me.AcceptButton = PesquisarBtn
            Me.CancelButton = SairBtn
            Me.Show()

            FFrmLoadWLS(Me, True, True)

            ContratosTxt.Focus()

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Selecting the whole text lets a new list of contract numbers replace the old one on entry.
    ''' </summary>
    Private Sub ContratosTxt_GotFocus(sender As Object, e As System.EventArgs) Handles ContratosTxt.GotFocus
        ContratosTxt.SelectAll()
    End Sub
    ''' <summary>
    ''' Validates the contract list and fills the summary grid. An empty list leaves out the where
    ''' clause, so every contract is listed. A single result row is selected and its invoices are
    ''' shown right away, and the user is offered an immediate post. With several rows the url
    ''' column is widened and the input is cleared for the next search.
    ''' </summary>
    Private Sub PesquisarBtn_Click(sender As System.Object, e As System.EventArgs) Handles PesquisarBtn.Click
        Try
            DvwFaturas.Visible = False

            ContratosTxt.Text = FTrim(ContratosTxt.Text, 0)

            ' Invalid input stops here, before any SQL is built, because the raw text is inserted
            ' into the in (...) list.
            If Not FListaDeInteirosValida(ContratosTxt.Text, 6, True) Then
                FTxtTextoCor(StatusTxt, "Número(s) incorreto(s)", Color.Tomato, True)
                Exit Sub
            End If

            wWhere = If(ContratosTxt.Text = "", "", String.Format("where FtrContrato in ({0}) ", ContratosTxt.Text))

            wSelect = String.Format(wSelectResumo, vbCrLf, wWhere)

            StatusTxt.Visible = False

            ' A false return from FDvwFill is reported as no invoices found, and the status box
            ' hidden just above is shown again with that message.
            If Not FDvwFill(DvwResumo, Publico.JalviRenSql.Connection, wSelect, "", True, False, True, "") Then FTxtTextoCor(StatusTxt, "Nenhuma fatura encontrada", Color.Tomato, True)

            If DvwResumo.RowCount = 1 Then
                FDvwSelectAll(DvwResumo)

                ExibirFaturas(0)

                If FYesNo("Quer atualizar os dados na web?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Postar()
                End If
            End If

            If DvwResumo.RowCount > 1 Then
                DvwResumo.Columns.Item("url").Width = 350

                ContratosTxt.Text = ""
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking a cell whose text starts with http opens it in the browser. Quotes in the
    ''' link become %22 so they cannot break the quoted argument. Any other cell shows the invoices
    ''' of that row, and so does the row header, whose column index is -1.
    ''' </summary>
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            If e.RowIndex >= 0 Then
                If e.ColumnIndex >= 0 Then
                    Dim wTexto As String = FTexto(DvwResumo.Item(e.ColumnIndex, e.RowIndex).Value, 0)

                    If wTexto.StartsWith("http") Then
                        Process.Start("chrome.exe", """" + wTexto.Replace("""", "%22") + """")

                        Exit Sub
                    End If
                End If

                ExibirFaturas(e.RowIndex)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refills DvwFaturas with the invoices of the contract in the given summary row. Postar
    ''' depends on this call to load the rows it reads next.
    ''' </summary>
    Private Sub ExibirFaturas(wRowIndex As Integer)
        FDvwFill(DvwFaturas, Publico.JalviRenSql.Connection, String.Format(wSelectFtr, vbCrLf, FInteiro(DvwResumo.Item("contrato", wRowIndex).Value)), "", True, False, True, "")
    End Sub
    Private Sub PostarBtn_Click(sender As System.Object, e As System.EventArgs) Handles PostarBtn.Click
        Postar()
    End Sub
    ''' <summary>
    ''' Posts each selected contract in row order. A tax-invoice page is uploaded only when the NF
    ''' number and verification code exist and no URL is stored yet. A trip spreadsheet is uploaded
    ''' only when none is stored and trips exist. The statement page is always rebuilt and uploaded.
    ''' Each upload is recorded in TB_PST only after FFtpUpLoadFile succeeds, and grid cells change
    ''' only after both steps succeed. The form is disabled during the work and enabled again
    ''' afterwards, even after an error.
    ''' </summary>
    Private Sub Postar()
        Dim lLinhas As New List(Of Integer)
        Dim wArquivo As String, wLinha As String
        Dim wArquivoCld As StreamWriter = Nothing, wArquivoXls As StreamWriter = Nothing

        Dim wEmpresa As Integer, wContrato As Integer, wFatura As Integer
        Dim wPreNf As String, wNf As Integer, wCodVer As String, wBoleto As Integer, wFaturamento As Date, wVencimento As Date, wVrDebito As Decimal, wPagamento As Date, wVrPagamento As Decimal
        Dim wSituacao As Integer
        Dim wUrlNf As String = ""
        Dim wUrlCrf As String = ""
        Dim wUrlVch As String = ""
        Dim wUrlXls As String = ""
        Dim wUrl As String
        Dim wNfLinha As String, wVchLinha As String, wXlsLinha As String

        ' Statement header. It is filled with Replace rather than String.Format because the CSS
        ' braces would make String.Format throw. [ImgSrc], [Contrato], [Nome] and [CpfCnpjMask]
        ' are the placeholders.
        Dim wArquivoModeloHead As String = "<!DOCTYPE html>{0}" +
                                           "<html lang=""pt-BR"">{0}" +
                                           "    <head>{0}" +
                                           "        <title>www.portal-faturas.example</title>{0}" +
                                           "        <meta charset=""utf-8"">{0}" +
                                           "        <meta name=""viewport"" content=""width=device-width, initial-scale=1"">{0}{0}" +
                                           "        <link rel=""stylesheet"" href=""http://maxcdn.bootstrapcdn.com/bootstrap/3.3.5/css/bootstrap.min.css"">{0}" +
                                           "        <script src=""https://ajax.googleapis.com/ajax/libs/jquery/1.11.3/jquery.min.js""></script>{0}" +
                                           "        <script src=""http://maxcdn.bootstrapcdn.com/bootstrap/3.3.5/js/bootstrap.min.js""></script>{0}{0}" +
                                           "        <link rel=""stylesheet"" href=""https://cdnjs.cloudflare.com/ajax/libs/foundation/5.5.2/css/foundation.css"">{0}" +
                                           "        <script src=""http://cdnjs.cloudflare.com/ajax/libs/jquery/2.0.3/jquery.min.js""></script>{0}" +
                                           "        <script src=""http://cdnjs.cloudflare.com/ajax/libs/foundation/5.5.2/js/foundation.min.js""></script>{0}" +
                                           "        <script src=""https://cdnjs.cloudflare.com/ajax/libs/modernizr/2.8.3/modernizr.js""></script>{0}{0}" +
                                           "        <style>{0}" +
                                           "            div {font-family: ""Lucida Sans Unicode"", ""Lucida Console"", ""Arial"";}{0}" +
                                           "            body {align: center;}{0}" +
                                           "            table {border: none; width: 640px; align: center; border-collapse: collapse;}{0}" +
                                           "            tr {width: 640px;}{0}" +
                                           "            tr:hover {background-color: #f5f5f5}{0}" +
                                           "            th, td {padding: 2px;}{0}" +
                                           "            @media print {a[href]:after {content:"""";}}{0}" +
                                           "        </style>{0}" +
                                           "    </head>{0}" +
                                           "    <body><div class=""container"">{0}" +
                                           "        <table align=""center""><tr><td style=""border: none""><img align=""center"" src=""[ImgSrc]c001.jpg"" width=""640px"" /></td></tr></table>{0}" +
                                           "        <div class=""well well-sm""><h5 align=""center""><font color=""blue""><b>Contrato: [Contrato] [Nome]<br />[CpfCnpjMask]</b></font></h5></div>{0}{0}" +
                                           "        <ul class=""accordion"" data-accordion>{0}"
        ' Opens one collapsible year section. {1} is the group number used for both the anchor and
        ' the div id, so they must stay equal for the accordion to work, and {2} is the visible
        ' label.
        Dim wArquivoModeloRow As String = "          <li class=""accordion-navigation""><a href=""#s{1}"" align=""center""><b>{2}</b></a><div id=""s{1}"" class=""content"">{0}" +
                           "            <table align=""center"" class=""table table-striped"">{0}" +
                           "              <thead><tr><th>Fatura</th><th>Pr&eacute;via</th><th>NF</th><th>Emiss&atilde;o</th><th>Vencto</th>{0}" +
                           "                     <th style=""text-align: right;"">Valor</th><th>Pagto</th><th style=""text-align: right;"">Pago</th><th>Vouchers</th><th>Xls</th></tr></thead>{0}" +
                           "              <tbody>{0}"
        ' One invoice row, formatted only for {0}. Its bracketed placeholders are then filled by
        ' Replace.
        Dim wArquivoModeloLin As String = "                <tr><td>[Fatura]</td><td>[Previa]</td><td>[Nf]</td><td>[Faturamento]</td><td>[Vencimento]</td>{0}" +
                           "                    <td style=""text-align: right;"">[VrDebito]</td><td>[Pagamento]</td><td style=""text-align: right;"">[VrPagamento]</td>{0}" +
                           "                    <td>[Vouchers]</td><td>[Xls]</td></tr>{0}"
        Dim wArquivoModeloFooter As String = "              </tbody>{0}" +
                           "            </table></div></li>{0}"
        ' Closes the last section and the page. The script's braces are passed in as {1} and {2}
        ' because literal braces inside a format string would be read as format items.
        Dim wArquivoModeloFooterAndScript As String = wArquivoModeloFooter +
                           "        </ul>{0}" +
                           "        <script>$(document).ready(function() {1}$(document).foundation();{2})</script>{0}" +
                           "    </div></body>{0}" +
                           "</html>{0}"
        ' Tab-separated header with 17 column names, where {1} is a tab and {0} a line break. The
        ' file gets an .xls extension but is plain text.
        Dim wArquivoDelimModeloXls As String = "contrato{1}fatura{1}data{1}inicio{1}termino{1}corrida{1}km{1}pref{1}valor{1}matr{1}cc{1}usuario{1}origem{1}destino{1}extra1{1}extra2{1}url{0}"
        ' Data line that matches the header. {1} to {17} are the fields, {18} is the tab written
        ' after each field, including the last, and {0} ends the line.
        Dim wArquivoDelimModeloCrf As String = "{1}{18}{2}{18}{3}{18}{4}{18}{5}{18}{6}{18}{7}{18}{8}{18}{9}{18}{10}{18}{11}{18}{12}{18}{13}{18}{14}{18}{15}{18}{16}{18}{17}{18}{0}"
        ' Frame page that embeds the city's NF print view. {1} comes from the company's Ccm, {2}
        ' is the NF number and {3} is the verification code.
        Dim wArquivoNfeHtml As String = "<!DOCTYPE html>{0}<html>{0}    <head>{0}        <title>JalviRen Solution</title>{0}    </head>{0}    <frameset cols=""100%"">{0}        <frame src=""https://nfe.prefeitura.sp.gov.br/contribuinte/notaprint.aspx?inscricao={1}&nf={2}&verificacao={3}"" />{0}    </frameset>{0}</html>"
        Dim wUrlArquivoLink As String = "<a href=""{0}{1}"" target=""_blank"">{2}</a>"
        Dim wUrlArquivoxlsdownload As String = "<a href=""{0}{1}"" download><img src=""{0}exceldownload.png"" width=""20""></a>"

        ' wFaturamento1Grupo holds the label of the section currently open in the statement, so a
        ' new section starts only when the label changes.
        Dim wFaturamentoTodo As String, wFaturamento1Grupo As String = ""
        Dim wCrf1Grupo As CLD
        Dim wFaturamentoDia1 As Integer, wDivisorFaturamento As Integer, wMesFaturamento As Integer, wGrupoFaturamento As Integer

        Try
            ' Checked before the form is disabled, so this early exit leaves the form usable.
            If DvwResumo.SelectedRows.Count = 0 Then
                FMsg("Selecione ao menus uma linha", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
            Enabled = False

            ' SelectedRows follows the order of selection, so the indexes are sorted to process
            ' contracts from top to bottom.
            For Each wRowSelected As DataGridViewRow In DvwResumo.SelectedRows
                lLinhas.Add(wRowSelected.Index)
            Next
            lLinhas.Sort()

            wExtratoLocal = String.Format("{0}\CLD.html", Publico.wpPastaDocumentos)

            For wLin As Integer = 0 To lLinhas.Count - 1
                ' Loads this contract's invoices into DvwFaturas, which the loop below reads cell
                ' by cell.
                ExibirFaturas(lLinhas.Item(wLin))

                If DvwFaturas.RowCount > 0 Then

                    ' Every invoice row belongs to the same contract because of the query filter,
                    ' so row 0 is enough to build the header.
                    wCrf1Grupo = New CLD(FInteiro(DvwFaturas.Item("contrato", 0).Value))
                    wCrf1Grupo.Nome = FAcentosHtml(wCrf1Grupo.Nome)

                    ' The header image prefix comes from lEmpresaDados(0), while all uploaded
                    ' links below use lEmpresaDados(1).
                    wLinha = wArquivoModeloHead.Replace("{0}", vbCrLf).Replace("[ImgSrc]", Publico.lEmpresaDados(0).ImgSrc).Replace("[Contrato]", wCrf1Grupo.Contrato).Replace("[Nome]", wCrf1Grupo.Nome).Replace("[CpfCnpjLbl]", wCrf1Grupo.CpfCnpjLbl).Replace("[CpfCnpjMask]", wCrf1Grupo.CpfCnpjMask)
                    wArquivoCld = New StreamWriter(wExtratoLocal)

                    wArquivoCld.Write(wLinha)

                    For wRowFat As Integer = 0 To DvwFaturas.RowCount - 1
                        ' Copies each cell into typed locals through the F helpers before use. The
                        ' pagamento column passes True to FData, unlike the other dates.
                        wEmpresa = FInteiro(DvwFaturas.Item("empresa", wRowFat).Value)
                        wContrato = FInteiro(DvwFaturas.Item("contrato", wRowFat).Value)
                        wFatura = FInteiro(DvwFaturas.Item("fatura", wRowFat).Value)

                        wPreNf = FTexto(DvwFaturas.Item("prévia", wRowFat).Value, 0)
                        wNf = FInteiro(DvwFaturas.Item("nf", wRowFat).Value)
                        wCodVer = FTexto(DvwFaturas.Item("cód.verif", wRowFat).Value, 0)
                        wBoleto = FInteiro(DvwFaturas.Item("boleto", wRowFat).Value)
                        wFaturamento = FData(DvwFaturas.Item("faturado", wRowFat).Value, False)
                        wVencimento = FData(DvwFaturas.Item("vencimento", wRowFat).Value, False)
                        wVrDebito = Fdecimal(DvwFaturas.Item("vr.débito", wRowFat).Value)
                        wPagamento = FData(DvwFaturas.Item("pagamento", wRowFat).Value, True)
                        wVrPagamento = Fdecimal(DvwFaturas.Item("vr.pago", wRowFat).Value)
                        wSituacao = FInteiro(DvwFaturas.Item("sit", wRowFat).Value)
                        wUrlNf = FTexto(DvwFaturas.Item("url NF", wRowFat).Value, 0)
                        wUrlVch = FTexto(DvwFaturas.Item("url Vouchers", wRowFat).Value, 0)
                        wUrlXls = FTexto(DvwFaturas.Item("url XLS", wRowFat).Value, 0)

                        FTxtTextoCor(StatusTxt, String.Format("Verificando contrato {0} fatura {1}/{2}", wContrato, wEmpresa, wFatura), Color.Yellow, True)

                        If wUrlNf = "" Then
                            If wNf > 0 And wCodVer <> "" Then
                                wArquivo = String.Format("{0}\NFE.html", Publico.wpPastaDocumentos)

                                ' Writes the NF frame page to a reused local file, with the Ccm
                                ' taken from the lEmpresaDados entry indexed by the invoice's
                                ' company.
                                File.WriteAllText(wArquivo, String.Format(wArquivoNfeHtml, vbCrLf, Publico.lEmpresaDados(wEmpresa).Ccm, wNf, wCodVer))

                                ' Remote name built from the company padded to 3 digits and the
                                ' invoice padded to 6, so company 1 and invoice 42 give 001000042
                                ' before FUTF8ToBase64. Format item {0} is not used in the
                                ' pattern.
                                wArquivoWeb = String.Format("faturas/NFE{1}.html", Publico.wpPastaDocumentos, FUTF8ToBase64(wEmpresa.ToString.PadLeft(3, "0") + wFatura.ToString.PadLeft(6, "0")))

                                'Grava o registro dessa fatura em que foi publicado o html da NFE
                                wInsertUpdate = String.Format(wInsertUpdatePst, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(1, ",", True), FSqlNumeric(wFatura, ",", True), FSqlStr("NFE", True, ","), FSqlStr(wArquivoWeb, True, ","), FSqlStr(Publico.wpLogin, True, ","))

                                wLinha = FFtpUpLoadFile(Publico.lEmpresaDados(1), wArquivo, wArquivoWeb, True, Nothing)
                                If FSemErrosAlertas(wLinha, "") Then
                                    wLinha = FSqlExecuteScalar(wInsertUpdate, Publico.JalviRenSql.Connection)
                                    If FSemErrosAlertas(wLinha, "") Then
                                        ' Storing the new path in the grid and in wUrlNf lets the
                                        ' row built below link to the page just uploaded.
                                        DvwFaturas.Item("url NF", wRowFat).Value = wArquivoWeb
                                        wUrlNf = wArquivoWeb
                                    End If
                                End If
                            End If
                        End If

                        If wUrlXls = "" Then
                            ' Fills DvwCrf with the invoice's trips. The spreadsheet is written
                            ' only when the fill reports rows.
                            If FDvwFill(DvwCrf, Publico.JalviRenSql.Connection, String.Format(wSelectCrf, vbCrLf, wContrato, wFatura), "", False, False, True, "") Then
                                wArquivo = String.Format("{0}\Fatura.xls", Publico.wpPastaDocumentos)

                                wArquivoXls = New StreamWriter(wArquivo)

                                wArquivoXls.Write(String.Format(wArquivoDelimModeloXls, vbCrLf, vbTab))

                                For wRowCrf As Integer = 0 To DvwCrf.RowCount - 1
                                    wUrlCrf = FTexto(FTexto(DvwCrf.Item("url", wRowCrf).Value, 0), 0)

                                    ' Trip links become absolute by adding the lEmpresaDados(1)
                                    ' prefix, and trips without a link leave the last column
                                    ' empty.
                                    wUrl = If(wUrlCrf = "", "", String.Format("{0}{1}", Publico.lEmpresaDados(1).ImgSrc, wUrlCrf))
                                    wLinha = String.Format(wArquivoDelimModeloCrf, vbCrLf, FInteiro(DvwCrf.Item("contrato", wRowCrf).Value), FInteiro(DvwCrf.Item("fatura", wRowCrf).Value), FData(DvwCrf.Item("data", wRowCrf).Value, False), FHora(DvwCrf.Item("inicio", wRowCrf).Value, True, False), FHora(DvwCrf.Item("termino", wRowCrf).Value, True, False),
                                                           FInteiro(DvwCrf.Item("corrida", wRowCrf).Value), FInteiro(DvwCrf.Item("km", wRowCrf).Value), FInteiro(DvwCrf.Item("pref", wRowCrf).Value),
                                                           FdecimalMask(DvwCrf.Item("valor", wRowCrf).Value, True, False, 0), FTexto(DvwCrf.Item("matr", wRowCrf).Value, 0), FTexto(DvwCrf.Item("cc", wRowCrf).Value, 0), FTexto(DvwCrf.Item("usuario", wRowCrf).Value, 0), FTexto(DvwCrf.Item("origem", wRowCrf).Value, 0), FTexto(DvwCrf.Item("destino", wRowCrf).Value, 0),
                                                           FTexto(DvwCrf.Item("extra1", wRowCrf).Value, 0), FTexto(DvwCrf.Item("extra2", wRowCrf).Value, 0), wUrl, vbTab)
                                    wArquivoXls.Write(wLinha)
                                Next

                                ' The file is closed before the upload so that its contents are
                                ' flushed to disk.
                                wArquivoXls.Close()

                                wArquivoWeb = String.Format("faturas/FTR{1}.xls", Publico.wpPastaDocumentos, FUTF8ToBase64(wEmpresa.ToString.PadLeft(3, "0") + wFatura.ToString.PadLeft(6, "0")))

                                'Grava o registro dessa fatura em que foi publicado o xls
                                wInsertUpdate = String.Format(wInsertUpdatePst, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(1, ",", True), FSqlNumeric(wFatura, ",", True), FSqlStr("XLS", True, ","), FSqlStr(wArquivoWeb, True, ","), FSqlStr(Publico.wpLogin, True, ","))

                                wLinha = FFtpUpLoadFile(Publico.lEmpresaDados(1), wArquivo, wArquivoWeb, True, Nothing)
                                If FSemErrosAlertas(wLinha, "") Then
                                    wLinha = FSqlExecuteScalar(wInsertUpdate, Publico.JalviRenSql.Connection)
                                    If FSemErrosAlertas(wLinha, "") Then
                                        ' As with the NF page, the stored path is fed back so the
                                        ' download link in this invoice row appears at once.
                                        DvwFaturas.Item("url XLS", wRowFat).Value = wArquivoWeb
                                        wUrlXls = wArquivoWeb
                                    End If
                                End If
                            End If
                        End If

                        ' Each cell falls back to &nbsp; when there is no URL, which keeps empty
                        ' cells in the table. The NF link text is padded to at least three
                        ' characters with zeros.
                        wNfLinha = If(wUrlNf = "", "&nbsp;", String.Format(wUrlArquivoLink, Publico.lEmpresaDados(1).ImgSrc, wUrlNf, FInteiroMask(wNf, 0, False).PadLeft(3, "0")))
                        wVchLinha = If(wUrlVch = "", "&nbsp;", String.Format(wUrlArquivoLink, Publico.lEmpresaDados(1).ImgSrc, wUrlVch, "salvar"))
                        wXlsLinha = If(wUrlXls = "", "&nbsp;", String.Format(wUrlArquivoxlsdownload, Publico.lEmpresaDados(1).ImgSrc, wUrlXls))

                        ' With 12 as the group size, the divisor is 1 and wMesFaturamento is 1 for
                        ' every month. For example, March gives Int((3+11)/12) = Int(1.17) = 1 and
                        ' December gives Int(23/12) = 1. So wGrupoFaturamento equals the billing
                        ' year, and sections are yearly.
                        wFaturamentoDia1 = 12
                        wDivisorFaturamento = CInt(12 / wFaturamentoDia1)
                        wMesFaturamento = Int((wFaturamento.Month + (wFaturamentoDia1 - 1)) / wFaturamentoDia1)
                        wGrupoFaturamento = ((wFaturamento.Year - 1) * wDivisorFaturamento) + wMesFaturamento

                        wFaturamentoTodo = String.Format("01/01/{0} a 31/12/{0}", wFaturamento.Year)

                        ' Invoices come newest first, so the label changes only at a year
                        ' boundary. The previous section is closed first unless no label has been
                        ' set yet.
                        If wFaturamentoTodo <> wFaturamento1Grupo Then
                            If wFaturamento1Grupo <> "" Then wArquivoCld.Write(String.Format(wArquivoModeloFooter, vbCrLf))
                            wArquivoCld.Write(String.Format(wArquivoModeloRow, vbCrLf, wGrupoFaturamento, wFaturamentoTodo))
                            wFaturamento1Grupo = wFaturamentoTodo
                        End If

                        ' Vencimento is blanked for preview invoices (S), the payment date appears
                        ' only when situation is 2 and otherwise shows em aberto in red, and a
                        ' paid value of 0 is blanked.
                        wLinha = String.Format(wArquivoModeloLin, vbCrLf).Replace("[Empresa]", wEmpresa).Replace("[Fatura]", FInteiroMask(wFatura, 0, False).ToString.PadLeft(3, "0")).Replace("[Previa]", wPreNf) _
                                         .Replace("[Nf]", wNfLinha) _
                                         .Replace("[Faturamento]", Format(wFaturamento, "dd/MM")) _
                                         .Replace("[Vencimento]", If(wPreNf = "S", "&nbsp;", Format(wVencimento, "dd/MM"))) _
                                         .Replace("[VrDebito]", FdecimalMask(wVrDebito, True, False, 0)) _
                                         .Replace("[Pagamento]", If(wSituacao = 2, Format(wPagamento, "dd/MM"), "<font color=""red"">em aberto</font>")) _
                                         .Replace("[VrPagamento]", If(wVrPagamento = 0, "&nbsp;", FdecimalMask(wVrPagamento, True, False, 0))) _
                                         .Replace("[Vouchers]", wVchLinha) _
                                         .Replace("[Xls]", wXlsLinha)

                        wArquivoCld.Write(wLinha)
                    Next

                    wLinha = String.Format(wArquivoModeloFooterAndScript, vbCrLf, "{", "}")
                    wArquivoCld.Write(wLinha)

                    ' Closing and clearing the writer keeps the catch block from closing it again
                    ' after the statement is uploaded.
                    wArquivoCld.Close()
                    wArquivoCld = Nothing

                    ' The statement name comes from the contract padded to 3 digits, so 7 becomes
                    ' 007 and longer numbers keep all their digits. It overwrites the remote file
                    ' each time.
                    wArquivoWeb = String.Format("faturas/CLD{1}.html", Publico.wpPastaDocumentos, FUTF8ToBase64(wContrato.ToString.PadLeft(3, "0")))

                    wLinha = FFtpUpLoadFile(Publico.lEmpresaDados(1), wExtratoLocal, wArquivoWeb, True, Nothing)
                    If FSemErrosAlertas(wLinha, "") Then
                        ' The statement is recorded with document set to the contract number and
                        ' company 0, which keeps it apart from the per-invoice rows.
                        wInsertUpdate = String.Format(wInsertUpdatePst, vbCrLf, FSqlNumeric(0, ",", False), FSqlNumeric(1, ",", True), FSqlNumeric(wContrato, ",", True), FSqlStr("CLD", True, ","), FSqlStr(wArquivoWeb, True, ","), FSqlStr(Publico.wpLogin, True, ","))
                        wLinha = FSqlExecuteScalar(wInsertUpdate, Publico.JalviRenSql.Connection)
                        If FSemErrosAlertas(wLinha, "") Then
                            DvwResumo.Item("url", lLinhas.Item(wLin)).Value = Publico.lEmpresaDados(0).ImgSrc + wArquivoWeb
                            ' Marks the summary row as posted, showing sim and the contract padded
                            ' to 6 digits.
                            DvwResumo.Item("postado", lLinhas.Item(wLin)).Value = "sim " + DvwResumo.Item("contrato", lLinhas.Item(wLin)).Value.ToString.PadLeft(6, "0")
                        End If
                    End If

                    ' Moving the current cell brings the finished row into view, and Refresh
                    ' repaints now because the loop keeps the UI thread busy.
                    DvwResumo.CurrentCell = DvwResumo.Item("postado", lLinhas.Item(wLin))
                    DvwResumo.Refresh()
                End If
            Next
            DvwResumo.ClearSelection()
            DvwFaturas.Visible = False

            FTxtTextoCor(StatusTxt, "Concluído", Color.LightGreen, True)

            ' A single posted contract is opened in the browser, using wArquivoWeb as left by the
            ' last statement upload.
            If lLinhas.Count = 1 Then
                Process.Start("chrome.exe", """" + (Publico.lEmpresaDados(1).ImgSrc + wArquivoWeb).Replace("""", "%22") + """")
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
            ' Writers left open by the error are closed so the reused local files are not held
            ' locked.
            If wArquivoCld IsNot Nothing Then wArquivoCld.Close()
            If wArquivoXls IsNot Nothing Then wArquivoXls.Close()
        End Try

        ' These lines sit after the Try block, so they run on both success and error, since the
        ' catch does not rethrow.
        Cursor = Cursors.Default
        Enabled = True
    End Sub
    ''' <summary>
    ''' Saves the form state through FFrmSaveWLS, matching FFrmLoadWLS in Load.
    ''' </summary>
    Private Sub FRMFTRW1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
