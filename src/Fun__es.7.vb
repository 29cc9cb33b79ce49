' Turns the selected rows of a DataGridView into a paged HTML report and opens it in Chrome
' through a small batch file, and reads and prepares column lists for SQL tables. The report
' routine writes the styles and a company and title header, then for each grid row (sorted by
' index) writes a table row. Along the way it can emit group subtotal rows, forced page breaks and
' closing subtotal and grand-total rows, driven by per-column spec strings and a totals array. It
' reads shared state from Publico: the documents folder, company data and the login.
' FieldsNamesLoad yields lowercased column names, which FieldsInitialize matches by position to
' build an equally long value list with audit defaults.
Partial Module Funções
    ''' <summary>
    ''' aSelect(2) holds one spec per grid column, split by "|"; aSelect(4) optionally holds
    ''' "file|title" and aSelect(6) a file name. aTotais lists the header texts of columns to total;
    ''' an entry may carry "|label" or "|label|grandLabel". A first entry containing "║" holds
    ''' group-break settings, and a last entry of "---" suppresses every total row. wLargura is the
    ''' table width in pixels, and wRetratoPaisagem "R" selects portrait, anything else landscape.
    ''' </summary>
    Public Sub FDvwImpressao(ByRef Form As Form, ByRef Dvw As DataGridView, aSelect As String(), aTotais As String(), Optional wLargura As Integer = 1024, Optional wLinhasPorPagina As Integer = 0, Optional wRetratoPaisagem As String = "R", Optional FontCourier As Boolean = False)
        Dim wArquivo As String
        Dim wTitulo As String
        ' Specs are read by column index, so aCampos must have at least as many entries as the
        ' grid has columns; a shorter list raises an exception that the Catch reports. A spec is a
        ' type letter (I, V, P, %, D, H, L or other), an optional second letter D/C/E that
        ' overrides alignment, then "║width" in pixels and "║N" to hide the column.
        Dim aCampos As String() = aSelect(2).Split("|")
        Dim wStrSeleção As String = "JalviRenImpressao"
        Dim wInfo As String
        Dim wAlinhamento As String
        Dim wTDcomAlinhamento As String
        Dim wCampo As String
        Dim wNL As New List(Of Integer)
        Dim wLinhaHTML As String
        Dim wHTML_Item As String
        Dim wArquivoHTML_manual As String
        Dim wArquivoHTML As String
        Dim wArquivoBAT As String
        Dim wCmdBAT As String
        Dim wFile As IO.StreamWriter = Nothing
        Dim wHeaderFirstLine As String
        Dim wLinhaCabeçalho As String
        ' wFF closes the current table and inserts a paragraph of class FF, whose
        ' page-break-before style makes the browser start a new printed page before the repeated
        ' header.
        Dim wFF As String = String.Format("    </table>{0}    <p class='FF' />{1}", vbCrLf, vbCrLf)
        Dim wFimHTML As String = String.Format("    </table>{0}  </body>{1}</html>", vbCrLf, vbCrLf)
        Dim wRegistro As Integer
        ' One slot per aTotais entry: wTotal is the running subtotal of the current group and is
        ' reset after each subtotal row, while wTotalGeral keeps accumulating for the grand-total
        ' row.
        Dim wTotal As New List(Of Decimal)
        Dim wTotalGeral As New List(Of Decimal)
        Dim wTotImp As Integer
        Dim wcFields As Boolean
        Dim aTotal As String()
        Dim wTotalEspecial As Boolean = False
        ' In group mode aOcr names the columns whose values form the group key, and aOcrEspecial
        ' holds a matching flag per name that forces a page break when that part of the key
        ' changes.
        Dim aOcr As String() = {}
        Dim aOcrEspecial As String() = {}
        Dim wOcrQuebraAtual As String = ""
        Dim wOcrQuebra As String = ""
        Dim wTotImpr As Boolean
        Dim wNumLinhas As Integer
        Dim wLinhaDvw As Integer
        Dim aProp As String()
        Dim wImprimeCampo As Boolean
        Dim wTemProp As Boolean
        Dim wWidth As String
        Dim wFormatacao As String
        Dim wlCabecEmpresa As String

        Try

            'verifica se o dataGrid tem linhas e colunas para processar
            If Dvw.Rows.Count = 0 Then Exit Sub
            ' Both early exits happen before FFrmWait runs, so skipping the final FFrmDefault call
            ' leaves the form as it was.
            If FDvwColumnsCount(Dvw) = 0 Then Exit Sub


            'cabeçalho
            If wLinhasPorPagina = 0 Then wLinhasPorPagina = Math.Round(wLargura / If(wRetratoPaisagem = "R", 13.3, 12.31), 0)
            ' When the caller passes zero, the line above sets the row budget to wLargura divided
            ' by 13.3 (portrait) or 12.31, rounded: 1024 gives 77 or 83 rows. This setting swaps
            ' the company block for a blank row.
            Dim wOmiteEmpresa As Boolean = FBoolean(FOcrSelect("FRMLOGIN-Cabeçalho sem dados de empresa"))


            'nome do arquivo
            If aSelect.Count > 4 Then wStrSeleção = aSelect(4)
            ' A value without "|" is used as both file name and title, so "Vendas" becomes
            ' "Vendas|Vendas".
            If Not wStrSeleção.Contains("|") Then wStrSeleção = String.Format("{0}|{1}", wStrSeleção, wStrSeleção)
            wArquivo = FStringNomeArquivo(wStrSeleção.Split("|")(0))
            wTitulo = wStrSeleção.Split("|")(1)
            ' This file name is used as given, without going through FStringNomeArquivo.
            If aSelect.Count > 6 Then wArquivo = aSelect(6)


            'define o nome do arquivo
            wArquivoHTML = String.Format("{0}\{1}.html", Publico.wpPastaDocumentos, wArquivo)
            wArquivoBAT = String.Format("{0}\{1}.bat", Publico.wpPastaDocumentos, wArquivo)
            ' The batch file's only job is to open the generated HTML with Chrome through "start",
            ' then exit.
            wCmdBAT = String.Format("@echo off{0}cmd.exe /c start chrome.exe ""{1}""{2}exit{3}", vbCrLf, wArquivoHTML, vbCrLf, vbCrLf)


            'cria o arquivo html
            wFile = New IO.StreamWriter(wArquivoHTML)


            'joga todas linhas do grid
            If Dvw.SelectedRows.Count = 0 Then FDvwSelectAll(Dvw)


            'quebras de linha no título
            If wTitulo.Contains("[L]") Then
                ' Each "[L]" marker adds a printed title line and takes one row from the page
                ' budget: "A[L]B[L]C" splits into three parts, so two rows are removed.
                wLinhasPorPagina -= (wTitulo.Replace("[L]", "║").Split("║").Count - 1)
                wTitulo = wTitulo.Replace("[L]", "<br />")
            End If


            'exibe formulário de espera
            Call FFrmWait(Form)


            'cabeçalho html com estilos
            wArquivoHTML_manual = ("<!DOCTYPE html>[CrLf]" &
                                   "<html lang='pt-BR'>[CrLf]" &
                                   "  <head>[CrLf]" &
                                   "    <meta charset='utf-8' />[CrLf]" &
                                   "    <title>[Arquivo]</title>[CrLf]" &
                                   "    <style>[CrLf]" &
                                   "        @charset 'UTF-8';[CrLf]" &
                                   "        @page    {margin: 1cm; size: [R/P];}[CrLf]" &
                                   "        .FF      {page-break-before:always}[CrLf]" &
                                   "        table    {border: 0px solid black;font-size: 9pt; font-family: calibri;}[CrLf]" &
                                   "        tr:hover {background-color:#ccffff}[CrLf]" &
                                   "        th       {border: 1px solid black;font-size: 9pt; font-family: calibri; padding: 2px;}[CrLf]" &
                                   "        th.E     {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: left;   padding: 0px 0px 0px 3px;}[CrLf]" &
                                   "        th.C     {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: center; padding: none;}[CrLf]" &
                                   "        th.D     {font-size: 10pt; font-family: calibri; background-color: #e0e0e0; border: none; text-align: right;  padding: 0px 3px 0px 0px;}[CrLf]" &
                                   "        td       {border: 1px solid black; font-size: 10pt; font-family: calibri; padding: 2px; line-height: 9pt;}[CrLf]" &
                                   "        td.E     {text-align: left;   border: none; white-space: nowrap; overflow: hidden; text-overflow: clip;}[CrLf]" &
                                   "        td.C     {text-align: center; border: none; white-space: nowrap; overflow: hidden; text-overflow: clip;}[CrLf]" &
                                   "        td.D     {text-align: right;  border: none; white-space: nowrap; overflow: hidden; text-overflow: clip;}[CrLf]" &
                                   "        td.ET    {text-align: left;   border: none; background-color: #e0e0e0;}[CrLf]" &
                                   "        td.CT    {text-align: center; border: none; background-color: #e0e0e0;}[CrLf]" &
                                   "        td.DT    {text-align: right;  border: none; background-color: #e0e0e0;}[CrLf]" &
                                   "        td.t120  {width:120px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt calibri;}[CrLf]" &
                                   "        td.t180  {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; font: bold 10pt calibri;}[CrLf]" &
                                   "        td.h100  {width:100px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "        td.h150  {width:150px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "        td.h180  {width:180px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "        td.h210  {width:210px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "        td.h240  {width:240px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "        td.h270  {width:270px; white-space: nowrap; overflow: hidden; text-overflow: clip; border: none;}[CrLf]" &
                                   "    </style>[CrLf]" &
                                   "  </head>[CrLf]" &
                                   "  <body>[CrLf]").Replace("[CrLf]", vbCrLf).
                                                     Replace("[R/P]", If(wRetratoPaisagem = "R", "portrait", "landscape")).
                                                     Replace("[Arquivo]", wArquivo)
            If FontCourier Then
                ' The replace swaps every calibri font rule in the style block. One row is removed
                ' from the budget, since the taller courier rows would otherwise overflow the
                ' page.
                wArquivoHTML_manual = wArquivoHTML_manual.Replace("calibri", "courier")
                wLinhasPorPagina -= 1
            End If


            'cabeçalho da Empresa em manual html 
            If wOmiteEmpresa Then
                ' The blank variant contains none of the company tokens, so the Replace chain
                ' below does nothing to it. Publico.lEmpresaDados(1) is still read in either case.
                wlCabecEmpresa = "    <table style='border: none; border-collapse: collapse; width: [Largura]px;'>[CrLf]" &
                                 "      <tr><td style='border: none; margin: 0px; padding: 0px;'>&nbsp;</td></tr>[CrLf]" &
                                 "    </table>[CrLf]"
            Else
                wlCabecEmpresa = "    <table style='border: none; border-collapse: collapse; width: [Largura]px;'>[CrLf]" &
                                 "      <tr><td class='E' style='border: none; padding: 0px; margin: 0px;'>[CrLf]" &
                                 "              <img style='width: [ImgWidth]px; margin: 0px; padding: 0px;'  src='[UrlLogo]' /></td>[CrLf]" &
                                 "          <td style='border: none; margin: 0px; padding: 0px;'><b>[EprNome] - [EprCpfCnpj]</b><br />[CrLf]" &
                                 "              Contatos: [EprContatos]<br />[CrLf]" &
                                 "              [EprEnderecoNumeroCompl] - [EprBairro] - [EprCidade] - [EprEstado] - CEP [EprCep]<br />[CrLf]" &
                                 "              <a href='[EprSite]'>[EprSite]</a></td></tr>[CrLf]" &
                                 "    </table>[CrLf]"
            End If


            'cabeçalho com título e número de página em manual html 
            wLinhaCabeçalho = (wlCabecEmpresa &
                               "    <table style='border: 1px; solid; width: [Largura]px; margin: 0px; padding: 0px;'>[CrLf]" &
                               "      <tr><td style='border-right: none; text-align: center; background-color: #e0e0e0;'><b>[Título]</b></td>[CrLf]" &
                               "          <td style='border-left: none; text-align: right; background-color: #e0e0e0;'><b>pág [Página]</b></td></tr>[CrLf]" &
                               "    </table><br />[CrLf]").Replace("[CrLf]", vbCrLf).
                                                           Replace("[ImgWidth]", If(Publico.UtilizarLogoDoTamanhoCadastrado, Publico.lEmpresaDados(1).ImgWidth, 200)).
                                                           Replace("[UrlLogo]", Publico.lEmpresaDados(1).UrlLogo).
                                                           Replace("[EprNome]", Publico.lEmpresaDados(1).Nome).
                                                           Replace("[EprCpfCnpj]", Publico.lEmpresaDados(1).CpfCnpjMask).
                                                           Replace("[Largura]", wLargura).
                                                           Replace("[EprContatos]", Publico.lEmpresaDados(1).Contatos).
                                                           Replace("[EprEnderecoNumeroCompl]", Publico.lEmpresaDados(1).EnderecoNumeroCompl).
                                                           Replace("[EprBairro]", Publico.lEmpresaDados(1).Bairro).
                                                           Replace("[EprCidade]", Publico.lEmpresaDados(1).Cidade).
                                                           Replace("[EprEstado]", Publico.lEmpresaDados(1).Estado).
                                                           Replace("[EprCep]", Publico.lEmpresaDados(1).Cep).
                                                           Replace("[EprSite]", Publico.lEmpresaDados(1).Site).
                                                           Replace("[Título]", wTitulo)


            'cabeçalho com colunas
            wHeaderFirstLine = String.Format("    <table style='border: none; border-collapse: collapse; width: {0}px;'>{1}      <tr>", wLargura, vbCrLf)
            ' The header row is built once and repeated after every page break. Columns whose spec
            ' ends in "║N" get no th, and the body and total loops skip the same columns so the
            ' cells stay aligned.
            For Each wColumn As DataGridViewColumn In Dvw.Columns
                wImprimeCampo = True
                wWidth = ""
                ' aProp(1) is a pixel width and aProp(2) the visibility flag; a width that Val
                ' reads as zero or less adds no style.
                aProp = aCampos(wColumn.Index).Split("║")
                If aProp.Count >= 2 Then
                    If Val(aProp(1)) > 0 Then wWidth = String.Format(" style='width: {0}px;'", Val(aProp(1)))
                End If
                If aProp.Count >= 3 Then
                    If aProp(2) = "N" Then wImprimeCampo = False
                End If
                If wImprimeCampo Then
                    wAlinhamento = aCampos(wColumn.Index).Substring(0, 1)
                    ' Numeric types (I, V, P, %) align right, date and time types (D, H) center,
                    ' and everything else aligns left.
                    If aCampos(wColumn.Index).StartsWith("I") Or aCampos(wColumn.Index).StartsWith("V") Or aCampos(wColumn.Index).StartsWith("P") Or aCampos(wColumn.Index).StartsWith("%") Then
                        wInfo = "class='D'"
                    ElseIf aCampos(wColumn.Index).StartsWith("D") Or aCampos(wColumn.Index).StartsWith("H") Then
                        wInfo = "class='C'"
                    Else
                        wInfo = "class='E'"
                    End If
                    ' A second letter of D, C or E overrides the default alignment. For example
                    ' "VC║80" gives a centered value column 80 pixels wide, while a digit such as
                    ' in "V3" keeps the default.
                    If aCampos(wColumn.Index).Length >= 2 Then
                        If aCampos(wColumn.Index)(1) = "D" Then
                            wInfo = "class='D'"
                        ElseIf aCampos(wColumn.Index)(1) = "C" Then
                            wInfo = "class='C'"
                        ElseIf aCampos(wColumn.Index)(1) = "E" Then
                            wInfo = "class='E'"
                        End If
                    End If
                    wHeaderFirstLine &= String.Format("<th {0}{1}>{2}</th>", wInfo, wWidth, wColumn.HeaderText)
                End If
            Next wColumn
            wHeaderFirstLine &= String.Format("</tr>{0}", vbCrLf)


            'loop das linhas do grid
            For Each wDvwRow As DataGridViewRow In Dvw.SelectedRows
                ' Indexes are collected and sorted so rows print in grid order, whatever order
                ' SelectedRows returns them in.
                wNL.Add(wDvwRow.Index)
            Next wDvwRow
            wNL.Sort()


            'gera totalizações
            If aTotais Is Nothing Then aTotais = {}
            If aTotais.Count > 0 Then
                ' Group mode is turned on only by a "║" in the first entry. That entry is then a
                ' settings string, not a column, so the total loops start at index 1 and its slots
                ' in wTotal stay unused.
                wTotalEspecial = aTotais(0).Contains("║")
                For wItemTot As Integer = 0 To aTotais.Count - 1
                    wTotal.Add(0)
                    wTotalGeral.Add(0)
                Next
            End If


            'processa a impressão
            wRegistro = 0
            wNumLinhas = 0
            wTotImp = 0
            wTotImpr = False
            If wTotalEspecial Then
                ' For example "Cliente|Filial║S|N" groups by the Cliente and Filial columns and
                ' forces a new page only when Cliente changes, provided FBoolean reads "S" as
                ' true.
                aOcr = aTotais(0).Split("║")(0).Split("|")
                aOcrEspecial = aTotais(0).Split("║")(1).Split("|")
                For wCol As Integer = 0 To FDvwColumnsCount(Dvw) - 1
                    For wTotalCampos As Integer = 0 To aOcr.Count - 1
                        ' The starting key comes from the first printed row, so no subtotal row
                        ' appears before it. Parts are joined in grid column order, not in aOcr
                        ' order, and the per-row key below uses the same order.
                        If aOcr(wTotalCampos) = Dvw.Columns(wCol).HeaderText Then wOcrQuebraAtual &= If(wOcrQuebraAtual = "", "", "|") & Dvw(wCol, If(wNL.Count > 0, wNL(0), 0)).Value.ToString
                    Next
                Next wCol
            End If
            For wLinCount As Integer = 0 To wNL.Count - 1
                wLinhaDvw = wNL(wLinCount)
                ' The styles, page-one header and column headers are written lazily with the first
                ' row, so wRegistro doubles as the page number.
                If wRegistro = 0 Then
                    wRegistro = 1
                    wFile.Write(wArquivoHTML_manual & wLinhaCabeçalho.Replace("[Página]", wRegistro) & wHeaderFirstLine)
                End If
                wcFields = False
                If wTotalEspecial Then
                    wOcrQuebra = ""
                    For wCol As Integer = 0 To FDvwColumnsCount(Dvw) - 1
                        For wTotalCampos As Integer = 0 To aOcr.Count - 1
                            If aOcr(wTotalCampos) = Dvw.Columns(wCol).HeaderText Then
                                wOcrQuebra &= If(wOcrQuebra = "", "", "|") & Dvw(wCol, wLinhaDvw).Value.ToString
                                ' The key is checked part by part. Once the partial key stops
                                ' being a prefix of the previous one, any later part whose flag is
                                ' true sets wcFields, which forces a page break before this row.
                                ' It also sets wTotImpr, which puts the grand total on a page of
                                ' its own.
                                If Not wOcrQuebraAtual.StartsWith(wOcrQuebra) Then
                                    If FBoolean(aOcrEspecial(wTotalCampos)) Then wcFields = True
                                    If wcFields Then wTotImpr = True
                                End If
                            End If
                        Next
                    Next wCol
                    ' A changed key closes the previous group. The subtotal row is written before
                    ' the current row's values are added, so it covers only the earlier rows.
                    If wOcrQuebraAtual <> wOcrQuebra Then
                        wTotImp += 1
                        ' A last totals entry of "---" keeps counting group changes but writes no
                        ' subtotal rows.
                        If aTotais(aTotais.Count - 1) <> "---" Then
                            If wNumLinhas >= wLinhasPorPagina Then
                                wRegistro += 1
                                wNumLinhas = 0
                                wFile.Write(wFF & wLinhaCabeçalho.Replace("[Página]", wRegistro) & wHeaderFirstLine)
                            End If
                            wHTML_Item = "      <tr>"
                            For wCol As Integer = 0 To FDvwColumnsCount(Dvw) - 1
                                wImprimeCampo = True
                                aProp = aCampos(wCol).Split("║")
                                If aProp.Count >= 3 Then
                                    If aProp(2) = "N" Then wImprimeCampo = False
                                End If
                                If wImprimeCampo Then
                                    wAlinhamento = aCampos(wCol).Substring(0, 1)
                                    If aCampos(wCol).StartsWith("I") Or aCampos(wCol).StartsWith("V") Or aCampos(wCol).StartsWith("P") Or aCampos(wCol).StartsWith("%") Then
                                        wTDcomAlinhamento = "class='DT'"
                                    ElseIf aCampos(wCol).StartsWith("D") Or aCampos(wCol).StartsWith("H") Then
                                        wTDcomAlinhamento = "class='CT'"
                                    Else
                                        wTDcomAlinhamento = "class='ET'"
                                    End If
                                    If aCampos(wCol).Length >= 2 Then
                                        If aCampos(wCol)(1) = "D" Then
                                            wTDcomAlinhamento = "class='DT'"
                                        ElseIf aCampos(wCol)(1) = "C" Then
                                            wTDcomAlinhamento = "class='CT'"
                                        ElseIf aCampos(wCol)(1) = "E" Then
                                            wTDcomAlinhamento = "class='ET'"
                                        End If
                                    End If
                                    wTemProp = False
                                    ' Plain entries show the subtotal in bold, entries with
                                    ' "|label" show the label, and visible columns with no entry
                                    ' get a shaded blank cell.
                                    For wItemTot As Integer = If(wTotalEspecial, 1, 0) To aTotais.Count - 1
                                        aTotal = aTotais(wItemTot).Split("|")
                                        If aTotal(0) = Dvw.Columns(wCol).HeaderText Then
                                            wTemProp = True
                                            If aTotal.Count = 1 Then
                                                wFormatacao = ""
                                                If aCampos(wCol).StartsWith("P") Or aCampos(wCol).StartsWith("V") Or aCampos(wCol).StartsWith("%") Then
                                                    ' The digit after the type letter sets the decimals,
                                                    ' with "2" appended as a fallback for one-letter
                                                    ' specs: "V" and "V2" give ".00", while "V3" gives
                                                    ' ".000".
                                                    wFormatacao = ".".PadRight(Val((aCampos(wCol) & "2")(1)) + 1, "0")
                                                End If
                                                wHTML_Item &= String.Format("<td {0}><b>{1}</b></td>", wTDcomAlinhamento, Format(wTotal(wItemTot), "###,###,###,##0" & wFormatacao))
                                                ' The subtotal is cleared as soon as it is printed,
                                                ' so the next group starts from zero while
                                                ' wTotalGeral keeps the running sum.
                                                wTotal(wItemTot) = 0
                                            Else
                                                wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, aTotal(1))
                                            End If
                                        End If
                                    Next wItemTot
                                    If wTemProp = False Then
                                        wHTML_Item &= String.Format("<td {0}>&nbsp;</td>", wTDcomAlinhamento)
                                    End If
                                End If
                            Next wCol
                            wHTML_Item &= String.Format("</tr>{0}", vbCrLf)
                            wFile.Write(wHTML_Item)
                            wNumLinhas += 1
                        End If
                        ' The new key becomes the reference even when "---" suppressed the
                        ' subtotal row, so the next row is compared against its own group.
                        wOcrQuebraAtual = wOcrQuebra
                    End If
                End If
                ' wNumLinhas counts only table rows written on the current page, including
                ' subtotal rows; the header block is already allowed for in wLinhasPorPagina.
                If wcFields Or wNumLinhas >= wLinhasPorPagina Then
                    wRegistro += 1
                    wNumLinhas = 0
                    wFile.Write(wFF & wLinhaCabeçalho.Replace("[Página]", wRegistro) & wHeaderFirstLine)
                End If
                wHTML_Item = "      <tr>"
                For wCol As Integer = 0 To FDvwColumnsCount(Dvw) - 1
                    wImprimeCampo = True
                    aProp = aCampos(wCol).Split("║")
                    If aProp.Count >= 3 Then
                        If aProp(2) = "N" Then wImprimeCampo = False
                    End If
                    If wImprimeCampo Then
                        wAlinhamento = aCampos(wCol).Substring(0, 1)
                        ' An L column without a "║" part gets the placeholder "url" as its link
                        ' text. Val("url") is zero, so no width is added.
                        If wAlinhamento = "L" And aProp.Count = 1 Then aProp = {"L", "url"}
                        ' Body cells use the unshaded D/C/E classes; subtotal and total rows use
                        ' the shaded DT/CT/ET variants.
                        wTDcomAlinhamento = If({"I", "V", "P", "%"}.Contains(wAlinhamento), "class='D'", If({"D", "H"}.Contains(wAlinhamento), "class='C'", "class='E'"))
                        If aCampos(wCol).Length >= 2 Then
                            If aCampos(wCol)(1) = "D" Then
                                wTDcomAlinhamento = "class='D'"
                            ElseIf aCampos(wCol)(1) = "C" Then
                                wTDcomAlinhamento = "class='C'"
                            ElseIf aCampos(wCol)(1) = "E" Then
                                wTDcomAlinhamento = "class='E'"
                            End If
                        End If
                        If aProp.Count >= 2 Then
                            If Val(aProp(1)) > 0 Then wTDcomAlinhamento &= String.Format(" style='width: {0}px;'", Val(aProp(1)))
                        End If
                        wCampo = ""
                        If IsDBNull(Dvw(wCol, wLinhaDvw).Value) = False Then
                            ' The late-bound comparison with Nothing treats a value equal to its
                            ' type's default, such as 0, as empty, so such cells print blank.
                            If Dvw(wCol, wLinhaDvw).Value <> Nothing Then
                                wCampo = Dvw(wCol, wLinhaDvw).Value.ToString
                            End If
                        End If
                        ' V2Z columns print empty or zero values as a formatted zero instead of a
                        ' blank cell.
                        If wCampo = "" And aCampos(wCol).StartsWith("V2Z") Then wCampo = "0,00"
                        ' A spec starting with "DH" prints date and time; other D specs print the
                        ' date only, and H prints the time only.
                        Dim wFormat As String = If(aCampos(wCol).StartsWith("DH"), "dd/MM/yyyy HH:mm", If(wAlinhamento = "D", "dd/MM/yyyy", If(wAlinhamento = "H", "HH:mm", "")))
                        If wCampo = "" Then
                            wLinhaHTML = String.Format("<td {0}>&nbsp;</td>", wTDcomAlinhamento)
                            wHTML_Item &= wLinhaHTML
                        ElseIf {"D", "H"}.Contains(wAlinhamento) Then
                            wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, Format(Dvw(wCol, wLinhaDvw).Value, wFormat))
                        ElseIf {"I", "V", "P", "%"}.Contains(wAlinhamento) Then
                            Dim wDouble As Decimal = Fdecimal(Dvw(wCol, wLinhaDvw).Value)
                            wFormatacao = "".PadRight(Val((aCampos(wCol) & "2")(1)), "0")
                            ' Body values always use two decimals for V, P and % and none for I; a
                            ' zero prints as a blank cell unless the spec starts with V2Z.
                            wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, If(wDouble = 0 And Not aCampos(wCol).StartsWith("V2Z"), "&nbsp;", Format(wDouble, "###,###,###,##0" & If({"V", "P", "%"}.Contains(wAlinhamento), ".00", ""))))
                        ElseIf {"L"}.Contains(wAlinhamento) Then
                            ' The cell value, HTML-encoded, becomes the link target, and the text
                            ' from the spec's width slot becomes the visible link text.
                            wHTML_Item &= String.Format("<td {0}><a href='{1}' target='_blank'>{2}</a></td>", wTDcomAlinhamento, System.Net.WebUtility.HtmlEncode(wCampo), aProp(1))
                        Else
                            wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, System.Net.WebUtility.HtmlEncode(wCampo))
                        End If
                        If aTotais IsNot Nothing Then
                            For wItemTot As Integer = If(wTotalEspecial, 1, 0) To aTotais.Count - 1
                                ' Only exact header-name entries are summed; entries carrying
                                ' "|label" never match here, which is why total rows show their
                                ' labels instead.
                                If aTotais(wItemTot) = Dvw.Columns(wCol).HeaderText Then
                                    wTotal(wItemTot) += Fdecimal(Dvw(wCol, wLinhaDvw).Value)
                                    wTotalGeral(wItemTot) += Fdecimal(Dvw(wCol, wLinhaDvw).Value)
                                End If
                            Next
                        End If
                    End If
                Next wCol
                wHTML_Item &= String.Format("</tr>{0}", vbCrLf)
                wFile.Write(wHTML_Item)
                wNumLinhas += 1
            Next wLinCount

            'totalizadores
            If aTotais Is Nothing = False Then
                ' In group mode two rows are written: row 1 is the subtotal of the last group from
                ' wTotal, and row 2 is the grand total from wTotalGeral. Without groups only row 2
                ' is written.
                For wLinhaTot As Integer = If(wTotalEspecial, 1, 2) To 2
                    If aTotais.Count = 0 Then Continue For
                    If aTotais(aTotais.Count - 1) = "---" Then Continue For
                    ' A grand total after any flagged group break always starts a new page, and
                    ' either total row also breaks when the current page is full.
                    If wNumLinhas >= wLinhasPorPagina Or (wTotImpr And wLinhaTot = 2) Then
                        wRegistro += 1
                        wNumLinhas = 0
                        wFile.Write(wFF & wLinhaCabeçalho.Replace("[Página]", wRegistro) & wHeaderFirstLine)
                    End If
                    wHTML_Item = "      <tr>"
                    For wCol As Integer = 0 To FDvwColumnsCount(Dvw) - 1
                        wImprimeCampo = True
                        aProp = aCampos(wCol).Split("║")
                        If aProp.Count >= 3 Then
                            If aProp(2) = "N" Then wImprimeCampo = False
                        End If
                        If wImprimeCampo Then
                            wAlinhamento = aCampos(wCol).Substring(0, 1)
                            ' Total rows take their alignment from the type letter alone; the
                            ' second-letter override used in the body is not applied here.
                            wTDcomAlinhamento = If({"I", "V", "P", "%"}.Contains(wAlinhamento), "class='DT'", If({"D", "H"}.Contains(wAlinhamento), "class='CT'", "class='ET'"))
                            wTemProp = False
                            For wItemTot As Integer = If(wTotalEspecial, 1, 0) To aTotais.Count - 1
                                aTotal = aTotais(wItemTot).Split("|")
                                If aTotal(0) = Dvw.Columns(wCol).HeaderText Then
                                    wTemProp = True
                                    If aTotal.Count = 1 Then
                                        If wLinhaTot = 1 Then
                                            wHTML_Item &= String.Format("<td {0}><b>{1}</b></td>", wTDcomAlinhamento, Format(wTotal(wItemTot), "###,###,###,##0" & If({"P", "V", "%"}.Contains(wAlinhamento), ".00", "")))
                                        Else
                                            wHTML_Item &= String.Format("<td {0}><b>{1}</b></td>", wTDcomAlinhamento, Format(wTotalGeral(wItemTot), "###,###,###,##0" & If({"P", "V", "%"}.Contains(wAlinhamento), ".00", "")))
                                        End If
                                    Else
                                        ' With "Header|Subtotal|Total geral", the subtotal row
                                        ' shows "Subtotal" and the grand-total row shows "Total
                                        ' geral"; with only two parts both rows show the first
                                        ' label.
                                        If wLinhaTot = 2 And aTotal.Count = 3 Then
                                            wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, aTotal(2))
                                        Else
                                            wHTML_Item &= String.Format("<td {0}>{1}</td>", wTDcomAlinhamento, aTotal(1))
                                        End If
                                    End If
                                End If
                            Next wItemTot
                            If wTemProp = False Then
                                wHTML_Item &= String.Format("<td {0}>&nbsp;</td>", wTDcomAlinhamento)
                            End If
                        End If
                    Next wCol
                    wHTML_Item &= String.Format("</tr>{0}", vbCrLf)
                    wFile.Write(wHTML_Item)
                    wNumLinhas += 1
                    ' When no group change occurred, only the subtotal row is written and
                    ' the grand total is skipped.
                    If wTotImp = 0 Then Exit For
                Next wLinhaTot
            End If


            'grava o arquivo e fecha
            wFile.Write(wFimHTML)
            ' The file must be fully written and closed before the batch file runs, or Chrome
            ' could open an incomplete or locked report.
            wFile.Flush()
            wFile.Close()
            wFile.Dispose()


            'visualização do arquivo gerado
            Call JalviRenFuncoes.FExecutarBat(wArquivoBAT, wCmdBAT, AppWinStyle.MinimizedFocus, False, "")


            'limpa a seleção
            If Dvw.SelectedRows.Count = Dvw.Rows.Count Then Dvw.ClearSelection()

            'trata o erro
        Catch ex As Exception
            ' Errors are reported through FErro, and the writer is disposed so the half-written
            ' file is not left locked. FFrmDefault after the Try still restores the form.
            JalviRenFuncoes.FErro(ex, Form, "")
            If wFile IsNot Nothing Then wFile.Dispose()
            'fim do try
        End Try

        'exibe formulário default
        Call FFrmDefault(Form, False)

        'fim do sub
    End Sub

    ''' <summary>
    ''' Executing "top 0" returns the result shape without rows, so GetName yields the selected
    ''' column names in order at no row cost. The connection must already be open for ExecuteReader.
    ''' </summary>
    Public Sub FieldsNamesLoad(ByRef SqlConnection As SqlClient.SqlConnection, SqlTable As String, ByRef ListFields As List(Of String), Optional SqlFields As String = "*")
        Using wSqlCommand As New SqlClient.SqlCommand(String.Format("Select top 0 {0} from {1}", SqlFields, SqlTable), SqlConnection)
            ' The list is cleared before the query runs, so a failing query leaves it empty, not
            ' holding stale names.
            ListFields.Clear()
            Using wSQlDataReader As SqlClient.SqlDataReader = wSqlCommand.ExecuteReader()
                For wFlds As Integer = 0 To wSQlDataReader.FieldCount - 1
                    ' Names are lowercased so that callers such as FieldsInitialize can match them
                    ' against lowercase text.
                    ListFields.Add(wSQlDataReader.GetName(wFlds).ToLower)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Builds lConteudo with one empty value per entry of lCampos, so values pair with names by
    ''' position. It needs at least two names, since the last two slots are always addressed.
    ''' </summary>
    Public Sub FieldsInitialize(ByRef lCampos As List(Of String), ByRef lConteudo As List(Of String))
        lConteudo.Clear()
        ' Padding with Count-1 commas and splitting gives Count empty strings: five fields give
        ' ",,,," and five empty entries.
        lConteudo.AddRange(("".PadRight(lCampos.Count - 1, ",").ToString).Split(","))
        ' If the second-to-last name contains "dthralt", its value becomes the SQL expression
        ' getdate(), so the database supplies the change time.
        lConteudo(lConteudo.Count - 2) = If(lCampos(lCampos.Count - 2).Contains("DtHrAlt".ToLower), "getdate()", "")
        ' If the last name contains "usuarioalt", it receives the current login from
        ' Publico.wpLogin through SqlStr; otherwise it stays empty.
        lConteudo(lConteudo.Count - 1) = If(lCampos(lCampos.Count - 1).Contains("UsuarioAlt".ToLower), SqlStr(Publico.wpLogin, True), "")
    End Sub

End Module
