' Builds an analytic trial balance as an HTML report from the DvwAnalitico grid, and loads entries
' into DvwLancamentos when a payee row or an account/company row is clicked. Printing writes
' through the shared writer sw: ImprimirBalanceteAnaliticoPersonalizado walks the rows and calls
' CabecalhoBalanceteAnalitico whenever the line counter wLinha reaches wLinhasPorPagina, and both
' routines share wPagina, wLinha and aTituloBalanceteAnalitico. The loading routines build SQL
' filter text in wWhere from the date pickers, the radio buttons and the clicked row, then format
' it into the template in element 0 of aLancamentos or aFavorecidoPorContaEmpresa. FDvwFill runs
' that template. Clicking an account also refills the payee grid, whose rows then narrow the
' entries further. Double-clicks and three buttons route single-row changes to AlterarColuna.
Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

    'Variáveis módulo

    'Variáveis do Balancente Analítico

    'Variáveis dos botões

    Private Sub ImprimirBalanceteAnaliticoPersonalizado()
        '---------------------------------------------------
        'Imprimir o Balancete Analítico nas tela do LdpVlr4
        '---------------------------------------------------
        Try
            ' Leaves before any file is created, so a hidden or empty grid produces no HTML or
            ' batch file.
            If Not DvwAnalitico.Visible Or DvwAnalitico.Rows.Count = 0 Then Exit Sub

            'Preparar variáveis
            Dim wTituloArquivo, wTituloBalanceteAnalitico, wDescricao As String
            Dim wOrdem, wGrupo, wGrupoEstrutural, wGrupoContabil, wNivel, wSequencia As Integer
            Dim wValorGrupo As Decimal
            '---------------------------------------------------------------
            'Arquivo = |título
            'Balancete analítico = título|titulo da folha[L]subtítulos das folhas, separados por [L] (opcional)
            'Exemplo:
            '             "TÍTULO DAS FOLHAS[L]- Levantamento das classificações -[L]- Confirmadas -"
            '---------------------------------------------------------------
            wTituloArquivo = aAnalitico(4) : If Not wTituloArquivo.Contains("|") Then wTituloArquivo += "|" + wTituloArquivo
            wArquivoImp = $"{Publico.wpPastaDocumentos}\{Funções.FStringNomeArquivo(aAnalitico(4).Split("|")(0))}"
            wTituloBalanceteAnalitico = wTituloArquivo.Split("|")(1)
            ' Each [L] marker becomes one subtitle row on every sheet. For example, "A[L]B" gives
            ' {"A", "B"}.
            aTituloBalanceteAnalitico = wTituloBalanceteAnalitico.Replace("[L]", "║").Split("║")

            'Criar e abrir arquivo Html para Balancete Analítico
            sw = New System.IO.StreamWriter(wArquivoImp & ".html", False, System.Text.Encoding.UTF8)
            ' Counters are reset on every print. wPagina stays 0 until the first sheet header is
            ' written.
            wPagina = 0 : wLinha = 0 : wLinhasPorPagina = 52

            'Cabeçalho html
            wHtml = {"<!doctype html>[L]<html lang=pt-BR>[L]  <head>[L]    <meta charset='utf-8' />[L]" +
                    $"    <title>{Funções.FStringNomeArquivo(aAnalitico(4).Split("|")(0))}</title>[L]" +
                    "    <style>[L]      @charset 'UTF-8';[L]      @page    {margin: 1cm; size: portrait;}[L]      .FF      {page-break-before:always}[L]      *        {font-family: 'Courier New', Courier; font-size: 15pt;}[L]      *.FFTNR  {font-family: 'Times New Roman', Times, serif; font-size: 18pt; font-weight: bold;}[L]      table    {border: none; border-collapse: collapse; width: 1024px;}[L]      td.BT    {border-top:    1px solid;}[L]      td.BB    {border-bottom: 1px solid;}[L]      th       {white-space: nowrap; overflow: hidden; text-overflow: clip; border:none padding: 8px;}[L]      td       {white-space: nowrap; overflow: hidden; text-overflow: clip; border:none padding: 8px;}[L]      td.TE    {text-align: left;   border: 1px 0px 1px 0px solid;}[L]      td.TC    {text-align: center; border: 1px 0px 1px 0px solid;}[L]      td.TD    {text-align: right;  border: 1px 0px 1px 0px solid;}[L]      td.E     {text-align: left;}[L]      td.C     {text-align: center;}[L]      td.D     {text-align: right;}[L]      tr:hover {background-color:#ccffff}[L]    </style>[L]  </head>[L]"
                }(0).Replace("[L]", Publico.L)

            'Balancete Analítico
            For wIndice As Integer = 0 To DvwAnalitico.Rows.Count - 1
                ' The document head and the first sheet header are written at the first row rather
                ' than before the loop.
                If wIndice = 0 Then
                    sw.Write(wHtml)
                    CabecalhoBalanceteAnalitico()
                End If

                'Imprimir a linha
                If wLinha >= wLinhasPorPagina Then CabecalhoBalanceteAnalitico()
                ' Mod keeps only the low digits. For example, seq 2003 gives order 3, and classif
                ' 1012345 gives wNivel 12345.
                wOrdem = Funções.FInteiro(DvwAnalitico.Item("seq", wIndice).Value) Mod 1000
                wGrupo = Funções.FInteiro(DvwAnalitico.Item("grupo", wIndice).Value) Mod 100
                wNivel = Funções.FInteiro(DvwAnalitico.Item("classif", wIndice).Value) Mod 100000
                ' With no group in the row, the group is taken from the thousands of classif. The
                ' integer division drops the remainder, so 12345 and 12600 both give
                ' 12.
                If wGrupo = 0 Then wGrupo = wNivel \ 1000
                ' The last three digits of wNivel form the account part. For example, 12345 gives
                ' 345, which prints as "12.345" in the order 3 and 5 rows.
                wGrupoContabil = wNivel Mod 1000
                wDescricao = Funções.FTexto(DvwAnalitico.Item("descrição", wIndice).Value, 0)
                wValorGrupo = Funções.Fdecimal(DvwAnalitico.Item("valor", wIndice).Value)

                ' The order code picks the row layout. Order 7 and any value other than 1 to 6, 8
                ' or 9 write nothing.
                If wOrdem = 1 Or wOrdem = 8 Or wOrdem = 9 Then
                    sw.WriteLine($"      <tr><td class='E'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<b>{wDescricao}</b></td><td class='D'><b>{Funções.FdecimalMask(wValorGrupo, False, False, 0)}</b></td></tr>")
                    ' Each bold row is followed by a blank spacer row, so it counts as two lines
                    ' toward the sheet limit.
                    sw.WriteLine("<tr><td colspan=2>&nbsp;</td></tr>") : wLinha += 2
                ElseIf wOrdem = 2 Or wOrdem = 6 Then
                    ' The group is zero-padded to two digits. For example, group 5 and "Ativo"
                    ' print as "05-Ativo".
                    wDescricao = $"{Funções.FValorZ(wGrupo, 2, 0)}-{wDescricao}"
                    sw.WriteLine($"      <tr><td class='E'><b>{wDescricao}</b></td><td class='D'><b>{Funções.FdecimalMask(wValorGrupo, False, False, 0)}</b></td></tr>")
                    sw.WriteLine("<tr><td colspan=2>&nbsp;</td></tr>") : wLinha += 2
                ElseIf wOrdem = 3 Or wOrdem = 5 Then
                    ' Order 5 gets an extra blank row before its heading, so it uses three lines
                    ' in total.
                    If wOrdem = 5 Then
                        sw.WriteLine("<tr><td colspan=2>&nbsp;</td></tr>")
                        wLinha += 1
                    End If

                    wDescricao = $"{Funções.FValorZ(wGrupo, 2, 0)}.{Funções.FValorZ(wGrupoContabil, 3, 0)}-{wDescricao}"
                    sw.WriteLine($"      <tr><td class='E'>&nbsp;&nbsp;<b>{wDescricao}</b></td><td class='D'><b>{Funções.FdecimalMask(wValorGrupo, False, False, 0)}</b></td></tr>")
                    sw.WriteLine("<tr><td colspan=2>&nbsp;</td></tr>") : wLinha += 2
                ElseIf wOrdem = 4 Then
                    If wDescricao.Length > 55 Then
                        wSequencia = wDescricao.Substring(0, 55).LastIndexOf(" ") + 1
                        If wDescricao.Substring(wSequencia).Length > 55 Then wSequencia = 55 ' Não tem espaço em branco, força o corte
                        wDescricao = wDescricao.Insert(wSequencia, "<br />&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;")
                        wLinha += 1
                    End If
                    ' A detail row shows the date from the "data" column, then the description,
                    ' then the value in plain (not bold) text.
                    sw.WriteLine($"      <tr><td class='E'>&nbsp;&nbsp;&nbsp;&nbsp;{Funções.FData(DvwAnalitico.Item("data", wIndice).Value, False).ToString}&nbsp;&nbsp;{wDescricao}</td><td class='D'>{Funções.FdecimalMask(wValorGrupo, False, False, 0)}</td></tr>")
                    wLinha += 1
                ElseIf wOrdem = 7 Then
                End If
            Next wIndice

            ' wPagina becomes 1 when the first row is processed, so the closing tags and the
            ' browser launch depend on at least one row having been read.
            If wPagina > 0 Then
                sw.WriteLine($"    </table>{Publico.L}  </body>{Publico.L}</html>")
                sw.Flush()     'Despeja todo o buffer no disco
                sw.Close()     'Fecha o arquivo

                'Executar o arquivo html com o navegador
                wConteudoBat = $"@echo off{vbNewLine}cmd.exe /c start chrome.exe ""{wArquivoImp}.html""{vbNewLine}exit{vbNewLine}"
                ' The batch file is written next to the HTML file with the same base name. It
                ' opens the report in Chrome through "cmd /c start".
                FExecutarBat(wArquivoImp & ".bat", wConteudoBat, AppWinStyle.MinimizedFocus, False, "")
            Else
                sw.Close()
            End If
        Catch ex As Exception
            ' Errors go to FErro. The code here does not close sw on that path.
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new sheet. It closes the previous sheet's table, opens a new body and table, and
    ''' writes the sheet number, the subtitles and the column header.
    ''' </summary>
    Private Sub CabecalhoBalanceteAnalitico()
        '------------------------------------------
        'Cabeçalho do Balancete Analítico na tela
        '------------------------------------------
        Try
            ' The empty paragraph with class FF carries page-break-before in the stylesheet, so
            ' each sheet after the first starts on a new printed page.
            If wPagina > 0 Then sw.WriteLine($"    </table><p class='FF' />{Publico.L}  </body>")
            wPagina += 1
            sw.WriteLine($"  <body>{Publico.L}    <table>{Publico.L}      <tr><td class='D' colspan=2>Folha: {wPagina}</td></tr>")
            wLinha = 1

            'Subtítulos das folhas
            For wCon As Integer = 0 To aTituloBalanceteAnalitico.Count - 1
                sw.WriteLine($"      <tr><td class='C FFTNR' colspan=2>{aTituloBalanceteAnalitico(wCon)}</td></tr>")
                wLinha = 1
            Next wCon

            sw.WriteLine("      <tr><td class='E BT BB'>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Data&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Histórico</td><td class='TD BT BB'>Valor</td></tr>")
            ' wLinha is left at 1 whatever the number of subtitles, so each sheet accepts rows
            ' until 52 counted lines.
            wLinha = 1
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwFavorecido_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwFavorecido.CellClick
        '-----------------------------------------------------
        'Mostrar lançamentos do favorecido na conta/empresa
        '-----------------------------------------------------
        ExibirLancamentosDoFavorecido(e.ColumnIndex, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Lists the entries of one payee row. The filter depends on the row's type ("FIN" or "CTB"),
    ''' on its code, and on whether the "cnpj base" cell was the one clicked.
    ''' </summary>
    Private Sub ExibirLancamentosDoFavorecido(wColumnIndex As Integer, wRowIndex As Integer)
        Try
            If wRowIndex < 0 Then Exit Sub
            wContaId = 0
            IncluirNoFechamentoBtn.Enabled = False : RetirarDoFechamentoBtn.Enabled = False : ExcluirLancamentoBtn.Enabled = False
            ' The grid is hidden until the new query succeeds.
            DvwLancamentos.Visible = False

            'Preparar variáveis
            Dim wTipoCadastro As String = FTexto(DvwFavorecido.Item("tipo", wRowIndex).Value, 0) ' 'CTB/FIN'
            Dim wId As Integer = FInteiro(DvwFavorecido.Item("cód", wRowIndex).Value)      ' Código cadastro
            Dim wCpfCnpjBase As Integer = 0
            ' A negative column index means the row header was clicked; in that case the base
            ' stays 0 and the filter uses the single cadastro code.
            If wColumnIndex >= 0 And wRowIndex >= 0 Then
                If DvwFavorecido.Columns(wColumnIndex).Name = "cnpj base" Then wCpfCnpjBase = FInteiro(DvwFavorecido.Item("cnpj base", wRowIndex).Value)
            End If
            Dim wNomeFavorecido As String = FTexto(DvwFavorecido.Item("nome", wRowIndex).Value, 0)
            Dim wContaFav As Integer = FInteiro(DvwFavorecido.Item("conta", wRowIndex).Value) ' Conta
            Dim wLdpEmpresaFav As Integer = FInteiro(DvwFavorecido.Item("emp", wRowIndex).Value)

            ' The date range always applies, followed by wWhereEmpresasMarcadasCom, which is
            ' appended unchanged.
            wWhere = $" and LdpData between {FSqlData(DataDePkr.Value.Date, "")} and {FSqlData(DataAtePkr.Value.Date, "")}{wWhereEmpresasMarcadasCom}"

            If TodosRdb.Checked Then wWhere &= $" and (LdpNrFechamento>0 or LdpData>={FSqlData(wDataDe, "")})"
            If ClassificarRdb.Checked Then wWhere &= $" and LdpGrupoIdContabil is null and LdpData>={FSqlData(wDataDe, "")}"
            If ClassificadosRdb.Checked Then wWhere &= " and LdpGrupoIdContabil>0"
            If wHistoricosNaoClassificar <> "" Then wWhere &= $" and LdpHistorico not in ({wHistoricosNaoClassificar})"

            If wTipoCadastro = "FIN" And wCpfCnpjBase = 0 Then wWhere &= $" and isnull(LdpCadastro,0)={wId.ToString}"
            ' The "cnpj base" column widens the match to every record with PfjPessoa=2 whose
            ' CPF/CNPJ divided by @Divisor equals the clicked base.
            If wTipoCadastro = "FIN" And wCpfCnpjBase > 0 Then wWhere &= $" and F.PfjPessoa=2 and F.PfjCpfCnpj/@Divisor={wCpfCnpjBase.ToString}"
            If wTipoCadastro = "CTB" Then wWhere &= $" and LdpGrupoId={wId.ToString}"
            If wContaFav > 0 Then wWhere &= $" and LdpCtaConta={wContaFav}"
            If wLdpEmpresaFav > 0 Then wWhere &= $" and isnull(LdpEmpresa, 0)=isnull({FSqlNumeric(wLdpEmpresaFav, "", True)} ,0)"
            ' Element 0 is the query template. Its placeholders receive a newline, the account id
            ' and the filter, and the result is stored in element 1.
            aLancamentos(1) = String.Format(aLancamentos(0), vbNewLine, FSqlNumeric(wContaId, ",", True), wWhere)

            If FDvwFill(Me, DvwLancamentos, aLancamentos) Then
                ' The minimum width (Windows raises 0 to it) keeps "obs" in the grid but out of view.
                DvwLancamentos.Columns("obs").Width = DvwLancamentos.Columns("obs").MinimumWidth
                ' The buttons are re-enabled only after a successful fill, and only to the extent
                ' the permission flags allow.
                IncluirNoFechamentoBtn.Enabled = PodeIncluirExcluirLancamentosDoFechamento
                RetirarDoFechamentoBtn.Enabled = PodeIncluirExcluirLancamentosDoFechamento
                ExcluirLancamentoBtn.Enabled = PodeExcluirLancamentos

                'Preparar cabeçalho e arquivo
                Dim wArquivoImp As String
                ' The report name includes the account only when the row has one. For example,
                ' account 3 and code 57 give "conta_3_favorecido_57.html"; with no account the
                ' name is "favorecido_57.html".
                wArquivoImp = If(wContaFav = 0, "", $"conta_{wContaFav}_") + $"favorecido_{wId}.html"
                wTitular = If(wContaFav = 0, "", FTexto(DvwLancamentos.Item("titular", 0).Value, 0) & "[L][L]")
                ' The "file|title" layout, with [L] line markers, matches what the printing
                ' routine expects in element 4.
                aLancamentos(4) = $"{wArquivoImp}|{TagRelacaoDeLancamentosPorFavorecido}[L][L]{wId}-{wNomeFavorecido}"

                'Variáveis usadas na impressão
                wDvwName = DvwLancamentos.Name

                'Numerar o campo sequencial 'seq'
                For wIndice As Integer = 0 To DvwLancamentos.Rows.Count - 1
                    ' Numbers the rows from 1 in display order, overwriting any value already in
                    ' "seq".
                    DvwLancamentos.Item("seq", wIndice).Value = wIndice + 1
                Next
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwContas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContas.CellClick
        ExibirLancamentosDaEmpresaConta(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Lists the entries of one company and account, then refills the payee grid for that same
    ''' pair.
    ''' </summary>
    Private Sub ExibirLancamentosDaEmpresaConta(wRowIndex As Integer)
        Try
            If wRowIndex < 0 Then Exit Sub
            IncluirNoFechamentoBtn.Enabled = False : RetirarDoFechamentoBtn.Enabled = False : ExcluirLancamentoBtn.Enabled = False
            ' The payee grid is hidden because its rows belong to the previously selected account.
            DvwLancamentos.Visible = False : DvwFavorecido.Visible = False

            'Preparar variáveis
            wContaId = FInteiro(DvwContas.Item("conta", wRowIndex).Value) ' Conta
            wLdpEmpresa = FInteiro(DvwContas.Item("emp", wRowIndex).Value)

            ' The company and date range always apply. The same three status filters and historic
            ' exclusion as for payees follow.
            wWhere = $" and LdpEmpresa={FSqlNumeric(wLdpEmpresa, "", True)} and LdpData between {FSqlData(DataDePkr.Value.Date, "")} and {FSqlData(DataAtePkr.Value.Date, "")}"
            If TodosRdb.Checked Then wWhere &= $" and (LdpNrFechamento>0 or LdpData>={FSqlData(wDataDe, "")})"
            If ClassificarRdb.Checked Then wWhere &= $" and LdpGrupoIdContabil is null and LdpData>={FSqlData(wDataDe, "")}"
            If ClassificadosRdb.Checked Then wWhere &= " and LdpGrupoIdContabil>0"
            If wHistoricosNaoClassificar <> "" Then wWhere &= $" and LdpHistorico not in ({wHistoricosNaoClassificar})"

            aLancamentos(1) = String.Format(aLancamentos(0), vbNewLine, FSqlNumeric(wContaId, ",", True), wWhere)

            If FDvwFill(Me, DvwLancamentos, aLancamentos) Then
                DvwLancamentos.Columns("obs").Width = DvwLancamentos.Columns("obs").MinimumWidth
                IncluirNoFechamentoBtn.Enabled = PodeIncluirExcluirLancamentosDoFechamento
                RetirarDoFechamentoBtn.Enabled = PodeIncluirExcluirLancamentosDoFechamento
                ExcluirLancamentoBtn.Enabled = PodeExcluirLancamentos

                'Variáveis usadas na impressão
                wDvwName = DvwLancamentos.Name
                ' A bare "|" gives empty file and title parts in element 4.
                aLancamentos(4) = "|"

                'Numerar o campo sequencial 'seq'
                For wIndice As Integer = 0 To DvwLancamentos.Rows.Count - 1
                    DvwLancamentos.Item("seq", wIndice).Value = wIndice + 1
                Next

                '------------------------------------------------
                'Exibir os favorecidos para a conta/empresa
                '------------------------------------------------
                wWhereFavorecido = ""
                If TodosRdb.Checked Then wWhereFavorecido &= $" and (LdpNrFechamento>0 or LdpData>={FSqlData(wDataDe, "")})"
                If ClassificarRdb.Checked Then wWhereFavorecido &= $" and LdpGrupoIdContabil is null and LdpData>={FSqlData(wDataDe, "")}"
                If ClassificadosRdb.Checked Then wWhereFavorecido &= " and LdpGrupoIdContabil>0"

                aFavorecidoPorContaEmpresa(1) = String.Format(aFavorecidoPorContaEmpresa(0), vbNewLine, FSqlNumeric(wContaId, ",", True), FSqlNumeric(wLdpEmpresa, ",", True), FSqlStr("%%", True, ","),
                                                FSqlData(DataDePkr.Value.Date, ","), FSqlData(DataAtePkr.Value.Date, ","), FSqlData(wDataDe, ","), wWhereFavorecido)
                ' Element 3 gets "Nenhum lançamento encontrado" only when FavorecidoTxt contains
                ' text; otherwise it is empty.
                aFavorecidoPorContaEmpresa(3) = If(FavorecidoTxt.Text = "", "", "Nenhum lançamento encontrado")
                ' The payee grid is refilled only when the entries query succeeded.
                FDvwFill(Me, DvwFavorecido, aFavorecidoPorContaEmpresa)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwLancamentos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwLancamentos.CellDoubleClick
        '-----------------------------
        'Inverter a marcação do item
        '-----------------------------
        Dim wColunaDvw As String = ""

        ' Header clicks give index -1 and are ignored. Only columns listed in aColunas are
        ' toggled, with no action text.
        If e.RowIndex >= 0 Then
            If e.ColumnIndex >= 0 Then
                wColunaDvw = DvwLancamentos.Columns(e.ColumnIndex).Name
                If aColunas.Contains(wColunaDvw) Then AlterarColuna(e.RowIndex, wColunaDvw, "")
            End If
        End If
    End Sub

    Private Sub IncluirNoFechamentoBtn_Click(sender As Object, e As EventArgs) Handles IncluirNoFechamentoBtn.Click
        ' The permission flag is checked again here, not only through the button's Enabled state.
        If PodeIncluirExcluirLancamentosDoFechamento Then IncluirRetirarExcluir(cIncluir)
    End Sub

    Private Sub RetirarDoFechamentoBtn_Click(sender As Object, e As EventArgs) Handles RetirarDoFechamentoBtn.Click
        If PodeIncluirExcluirLancamentosDoFechamento Then IncluirRetirarExcluir(cRetirar)
    End Sub

    Private Sub ExcluirLancamentoBtn_Click(sender As Object, e As EventArgs) Handles ExcluirLancamentoBtn.Click
        If PodeExcluirLancamentos Then IncluirRetirarExcluir(cExcluir)
    End Sub

    ''' <summary>
    ''' Applies one action to the selected entry through AlterarColuna, passing an empty column
    ''' name.
    ''' </summary>
    Private Sub IncluirRetirarExcluir(wAcao As String)
        '---------------------------------
        'Incluir/retirar/excluir marcação
        '---------------------------------
        If DvwLancamentos.SelectedRows.Count = 1 Then       ' Somente uma linha pode ter sido selecionada
            AlterarColuna(DvwLancamentos.SelectedRows.Item(0).Index, "", wAcao)
        Else
            ' The action text itself is inserted into the prompt shown to the user.
            FMsg($"Selecione um único lançamento para {wAcao}", MessageBoxIcon.Exclamation)
        End If
    End Sub

End Class
