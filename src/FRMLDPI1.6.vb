' Imports DARF and GPS tax slips from printer reports (.txt) or print files (.prn) into the
' DvwPesquisa grid, and builds an HTML page of the slips ready to pay. ProcessarArquivosDarfGps
' takes one chosen file or scans a folder and parses each file line by line into DarfGps objects.
' It checks each slip against the database (account, provider, history, due date), fills a grid
' row and appends the accepted slips to the shared wDarfGpsHtml string. Form-level fields such as
' cDarfGps, lDarfGps, sr, aFI and PastaDarfGps carry state between these steps and from one run to
' the next. Reaching a payer's credit list hands over to GerarCreditos and cancels the end-of-run
' display for the whole run.
Imports System.IO

Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports DARF/GPS slips. Print-file lines hold one slip each, and report (.txt) lines hold
    ''' slips plus continuation lines. Each slip gets a grid row, and the valid ones are added to
    ''' one HTML page. A "pagadora:" line or the column header of a totals report hands the open
    ''' reader to GerarCreditos, and the slip import stops there.
    ''' </summary>
    ''' <summary>
    ''' Past the "pagadora:" line (or the header of the totals report) the file lists the credits
    ''' of the payer wCpfCnpjPagadora. Nothing in the program describes that list's layout, so it is
    ''' not imported: the user is told which payer's list was left out.
    ''' </summary>
    Private Sub GerarCreditos(ByVal wCpfCnpjPagadora As Long, ByVal wSr As StreamReader)
        ' The reader wSr is not read here, and both callers leave their read loop right after this
        ' call, so no line after the start of the credit list is parsed.
        JalviRenFuncoes.FMsg($"Lista de créditos da pagadora {wCpfCnpjPagadora} não importada (layout não disponível)", MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' wFilter becomes the dialog's filter and wFileName its preset name; since CheckFileExists is
    ''' off, a name that matches no existing file makes the method scan that name's folder instead.
    ''' </summary>
    Private Sub ProcessarArquivosDarfGps(ByVal wFilter As String,
                                         ByVal wFileName As String)
        Dim wHtmlFile As String = $"{Publico.wpPastaDocumentos}\Darf.html"
        Dim wArquivo As String
        Dim wLinha As String
        Dim wImportarArquivo As Boolean = True
        Dim wQtdErros As Integer = 0
        Dim wNome As String = ""
        Dim wCpfCnpj As Long = 0
        Dim wContaGeral As Integer
        Dim wDigito As String

        Try
            ' When Funções.HorarioEVersaoCorretos returns False nothing is reset, so the grid and
            ' page from the previous run stay as they were.
            If Not Funções.HorarioEVersaoCorretos(Publico.JalviRenSql.Connection) Then Exit Sub
            Ofd = New OpenFileDialog With {
                .Title = "Selecione a pasta ou o arquivo que contém DARF e GPS",
                .InitialDirectory = PastaDarfGps,
                .Filter = wFilter,
                .CheckFileExists = False,
                .CheckPathExists = True,
                .Multiselect = False,
                .FileName = wFileName} 'se nome do arquivo for passado, não há permissão para mostrar pastas
            ' Cancelling the dialog also leaves all previous state untouched.
            wDialogResult = Ofd.ShowDialog
            If wDialogResult <> DialogResult.OK Then Exit Sub

            ' An existing path imports just that file; otherwise every .prn under the path's
            ' folder, subfolders included, is imported, so a .txt report is read only when it is
            ' picked directly.
            If System.IO.File.Exists(Ofd.FileName) Then
                aFI = {New System.IO.FileInfo(Ofd.FileName)}
            End If
            If Not System.IO.File.Exists(Ofd.FileName) Then
                ' The folder is everything before the last slash or backslash of the dialog's file
                ' name.
                aFI = New DirectoryInfo(Ofd.FileName.Substring(0, Ofd.FileName.LastIndexOfAny({"\"c, "/"c}))).GetFiles("*.prn", System.IO.SearchOption.AllDirectories)
            End If

            ' Extrair nome do caminho
            PastaDarfGps = Ofd.FileName.Substring(0, Ofd.FileName.LastIndexOfAny({"\"c, "/"c}))

            wDarfGpsHtml = ""
            wNome = ""
            wCpfCnpj = 0

            ' lDarfGps and the totals-report flag below are reset once per run, not per file, so a
            ' flag seen in one file stays set for the files after it.
            lDarfGps.Clear()
            cDarfGps = New DarfGps
            Funções.FDvwClear(DvwPesquisa)
            Funções.FDvwCreate(DvwPesquisa, aDvwDarfGps, True, wDarfGps)
            RelacaoDeTotaisLiquidos = False
            wMesAno = Nothing
            wReferente = ""
            For Each wFile In aFI
                sr = New System.IO.StreamReader(wFile.FullName)
                If wFile.FullName.ToLower.EndsWith(".txt") Then
                    While Not sr.EndOfStream
                        ' A control character and two ESC sequences are stripped before the fixed
                        ' column offsets below (16, 74, 84, 97, 111) are applied to the line.
                        wLinha = sr.ReadLine.TrimEnd.Replace(Chr(&HF), "").Replace(Chr(&H1B) & "G", "").Replace(Chr(&H1B) & "H", "")
                        If wLinha.Contains("Relacao de Totais Liquidos") Then
                            RelacaoDeTotaisLiquidos = True
                        End If
                        ' Header values: the name and CNPJ stick to every slip parsed after them
                        ' until the next header replaces them.
                        If wLinha.StartsWith(" Razao Social : ") Then
                            wNome = wLinha.Substring(16).Trim
                        End If
                        If wLinha.StartsWith(" C.N.P.J :      ") Then
                            wCpfCnpj = Funções.FInteiro(Funções.FSoAlgarismos(wLinha.Substring(16).Trim))
                        End If
                        ' Totals-report lines need at least 131 characters, because the widest
                        ' Substring below ends at 111 + 18 = 129 and must not run past the end.
                        If RelacaoDeTotaisLiquidos And
                        wLinha.Length >= 131 Then
                            If wLinha.Contains("Periodo de: ") And
                            Date.TryParse(wLinha.Substring(74, 10), wMesAno) Then
                                ' wReferente becomes the text from column 84 onward, with the " |"
                                ' separators removed, followed by " ref " and the parsed period as
                                ' MM/yyyy.
                                wReferente = $"{wLinha.Substring(84).Trim.Replace(" |", "")} ref {Format(wMesAno, "MM/yyyy")}"
                            ElseIf wLinha.StartsWith(" | Razao Social: ") And
                            wLinha.Substring(97, 14) = "C.N.P.J./CEI: " Then
                                ' The CNPJ is the 18 characters after the "C.N.P.J./CEI: " label,
                                ' with only the digits kept.
                                wCpfCnpj = Funções.FInteiro(Funções.FSoAlgarismos(wLinha.Substring(111, 18)))

                            ElseIf wLinha.StartsWith(" |  Codigo ") Then
                                ' The column header of the totals report marks the start of the
                                ' credit list for the last CNPJ read.
                                GerarCreditos(wCpfCnpj, sr)
                                ' Once False, wImportarArquivo stays False for the rest of the
                                ' run. The per-file slip checks, the grid sizing, the HTML display
                                ' and the Gravar update are then skipped, although any remaining
                                ' files are still read.
                                wImportarArquivo = False
                                Exit While
                            End If
                        End If

                        ' Decorative, header and form-feed (Chr(12)) lines fall into this empty
                        ' first branch and are dropped; the header values were already captured
                        ' above.
                        If wLinha.Contains("=====") Or
                        wLinha.Contains("** RELATORIO DAS DARFs **") Or
                        wLinha.Contains("-----") Or
                        wLinha.StartsWith(" Codigo Nome            Apuracao") Or
                        wLinha = "" Or
                        wLinha.StartsWith(" Razao Social : ") Or
                        wLinha.StartsWith(" C.N.P.J :      ") Or
                        wLinha.StartsWith(" +--") Or
                        wLinha.StartsWith(" |--") Or
                        wLinha.StartsWith(" | Razao Social: ") Or
                        wLinha.StartsWith(" | Endereco: ") Or
                        wLinha.StartsWith(" | Complemento: ") Or
                        wLinha.StartsWith(" | Cidade: ") Or
                        wLinha.Contains("Relacao de Totais Liquidos") Or
                        wLinha.Contains("Periodo de: ") Or
                        wLinha.EndsWith(Chr(12)) Then
                        ElseIf wLinha.ToLower.StartsWith("pagadora: ") And
                            wLinha.Length >= 28 Then
                            ' The payer's CNPJ is the last 18 characters with non-digits removed;
                            ' the minimum length of 28 is the 10 characters of "pagadora: " plus
                            ' those 18.
                            wCpfCnpj = Funções.FInteiro(Funções.FSoAlgarismos(wLinha.Substring(wLinha.Length - 18)))
                            GerarCreditos(wCpfCnpj, sr)
                            wImportarArquivo = False
                            Exit While
                        Else
                            ' Only lines starting with a space carry slip data; any other line
                            ' reaching this point is ignored.
                            If wLinha.StartsWith(" ") Then
                                ' A line of 120 or more characters opens a new slip; each shorter
                                ' line is trimmed and added, after a space, to the current slip's
                                ' TipoDeGuia.
                                If wLinha.TrimEnd.Length >= 120 Then
                                    ' The previous slip is kept only when its StatusRegistro is 1;
                                    ' a rejected slip is dropped here but was already counted as
                                    ' an error when it was created.
                                    If cDarfGps.StatusRegistro = 1 Then
                                        lDarfGps.Add(cDarfGps)
                                    End If
                                    ' Padding to 463 characters hands the DarfGps constructor
                                    ' trailing spaces in place of a short string when the line is
                                    ' short.
                                    cDarfGps = New DarfGps(wLinha.PadRight(463)) With {.Nome = wNome,
                                                                                   .CpfCnpj = wCpfCnpj}
                                    ' Each aDarfGpsTipos entry is a comma list; entries with fewer
                                    ' than 12 fields are skipped. Field 1 is matched to the
                                    ' revenue code by numeric value, field 2 gives Historico, and
                                    ' the first match wins; no match leaves Historico as the
                                    ' constructor set it.
                                    For wTipo = 0 To aDarfGpsTipos.Count - 1
                                        aDarfDados = aDarfGpsTipos(wTipo).Split(CChar(","))
                                        If aDarfDados.Count < 12 Then Continue For
                                        If cDarfGps.CodigoReceita = Val(aDarfDados(1)) Then
                                            cDarfGps.Historico = Val(aDarfDados(2))
                                            Exit For
                                        End If
                                    Next
                                    wQtdErros += If(cDarfGps.StatusRegistro = 0, 1, 0)
                                Else
                                    cDarfGps.TipoDeGuia &= $" {wLinha.Trim}"
                                End If
                            End If
                        End If
                    End While

                    If wImportarArquivo Then
                        ' The last slip has no later slip line to commit it, so it is added here.
                        If cDarfGps.StatusRegistro = 1 Then
                            lDarfGps.Add(cDarfGps)
                        End If
                        If lDarfGps.Count > 0 Then
                            ' The loop uses the cDarfGps field as its variable, so after the loop
                            ' the field holds the last slip in the list.
                            For Each cDarfGps In lDarfGps
                                wErros = ""

                                If cDarfGps.StatusRegistro = 0 Then
                                    Continue For
                                End If

                                ' aCfjPesquisarConta(0) is a format string: {0} is a line break,
                                ' and {1} to {3} are the CNPJ, the preferred bank and the account
                                ' group as SQL numerics.
                                wSelect = String.Format(aCfjPesquisarConta(0),
                                                        vbCrLf,
                                                        Funções.FSqlNumeric(cDarfGps.CpfCnpj, ",", True),
                                                        Funções.FSqlNumeric(wBancoPreferencial, ",", True),
                                                        Funções.FSqlNumeric(wPfjGrupoContas, ",", False))
                                ' The scalar is read as an account number: 0 means no account, and
                                ' a negative value is minus the number of matching accounts, so -3
                                ' shows "CPF/CNPJ tem 3 contas cadastradas".
                                wContaGeral = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(wSelect))
                                cCfjDarfGps = New CFJ(wContaGeral, 1)
                                cHtrDarfGps = New HTR(cDarfGps.Historico)
                                cPfjDarfGps = New PFJ(cCfjDarfGps.Cadastro)

                                ' Each failed check adds one line to wErros; a slip with any error
                                ' counts once in wQtdErros and is kept off the HTML page.
                                If wContaGeral = 0 Then wErros &= $"CPF/CNPJ sem conta cadastrada{vbCrLf}"

                                If wContaGeral < 0 Then wErros &= $"CPF/CNPJ tem {Math.Abs(wContaGeral)} contas cadastradas{vbCrLf}"

                                ' Slot 0 of aSelectPrestador holds the query template and slot 1
                                ' the query built for this slip's CNPJ; a scalar of 0 means no
                                ' provider was found.
                                aSelectPrestador(1) = String.Format(aSelectPrestador(0),
                                                                    cDarfGps.CpfCnpj)
                                wPfjPrestador = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(aSelectPrestador(1)))
                                cPfjPrestador = New PFJ(wPfjPrestador)
                                If wPfjPrestador = 0 Then wErros &= $"CPF/CNPJ prestador não cadastrado{vbCrLf}"
                                iRowIndex = DvwPesquisa.Rows.Add()
                                ' A zero or negative account is highlighted in yellow as well as
                                ' getting error text.
                                If wContaGeral <= 0 Then DvwPesquisa.Item("Conta", iRowIndex).Style = Publico.DvwCellYellow
                                If cCfjDarfGps.StatusLeitura = 0 Then wErros &= $"Conta incorreta{vbCrLf}"
                                If cDarfGps.Historico = 0 Then wErros &= $"Receita sem histórico{vbCrLf}"
                                If cHtrDarfGps.TipoPix = 0 Then wErros &= $"Receita sem tipo de guia{vbCrLf}"
                                ' Overdue slips are errors unless
                                ' PodeIncluirPagamentosEletronicosVencidos is set.
                                If cDarfGps.Vencimento < Now.Date And
                                Not PodeIncluirPagamentosEletronicosVencidos Then wErros &= $"Guia vencida{vbCrLf}"
                                DvwPesquisa.Item("Seq", iRowIndex).Value = iRowIndex + 1
                                DvwPesquisa.Item("Conta", iRowIndex).Value = wContaGeral
                                DvwPesquisa.Item("Cadastro", iRowIndex).Value = cCfjDarfGps.Cadastro
                                DvwPesquisa.Item("Tipo", iRowIndex).Value = cDarfGps.TipoDeGuia
                                DvwPesquisa.Item("CodigoReceita", iRowIndex).Value = cDarfGps.CodigoReceita
                                DvwPesquisa.Item("Hist", iRowIndex).Value = cDarfGps.Historico
                                DvwPesquisa.Item("Descricao", iRowIndex).Value = cHtrDarfGps.Descricao
                                DvwPesquisa.Item("TipoPix", iRowIndex).Value = cHtrDarfGps.TipoPix
                                DvwPesquisa.Item("Prestador", iRowIndex).Value = wPfjPrestador
                                ' If with an integer condition takes the provider's name for any
                                ' nonzero wPfjPrestador, and otherwise the name read from the
                                ' report header.
                                DvwPesquisa.Item("Nome", iRowIndex).Value = If(wPfjPrestador,
                                                                           cPfjPrestador.Nome,
                                                                           cDarfGps.Nome)

                                ' This column shows the CPF/CNPJ of the account holder
                                ' (cPfjDarfGps), not the CNPJ read from the slip.
                                DvwPesquisa.Item("CpfCnpj", iRowIndex).Value = Funções.FCpfCnpj(cPfjDarfGps.Pessoa, cPfjDarfGps.CpfCnpj, False)
                                DvwPesquisa.Item("Telefone", iRowIndex).Value = If(wPfjPrestador,
                                                                                cPfjPrestador.Telefone,
                                                                                cPfjDarfGps.Telefone)
                                DvwPesquisa.Item("Apuracao", iRowIndex).Value = cDarfGps.Apuracao
                                DvwPesquisa.Item("NumeroReferencia", iRowIndex).Value = cDarfGps.NumeroReferencia
                                DvwPesquisa.Item("Vencimento", iRowIndex).Value = cDarfGps.Vencimento
                                DvwPesquisa.Item("VrPrincipal", iRowIndex).Value = cDarfGps.VrPrincipal
                                ' For report slips, fine and interest are always shown as zero,
                                ' while VrTotal comes from the slip itself.
                                DvwPesquisa.Item("VrMulta", iRowIndex).Value = 0R
                                DvwPesquisa.Item("VrJuros", iRowIndex).Value = 0R
                                DvwPesquisa.Item("VrTotal", iRowIndex).Value = cDarfGps.VrTotal
                                DvwPesquisa.Item("Erro", iRowIndex).Value = wErros
                                DvwPesquisa.Item("Arquivo", iRowIndex).Value = wFile.FullName
                                If wErros = "" Then
                                    ' The first accepted slip opens the page with IDarfGpsHtml,
                                    ' and each later one is preceded by QDarfGpsHtml. The slip's
                                    ' HTML is then appended twice, so the page holds two copies of
                                    ' each slip.
                                    If wDarfGpsHtml <> "" Then wDarfGpsHtml &= DarfGps.QDarfGpsHtml
                                    If wDarfGpsHtml = "" Then wDarfGpsHtml &= DarfGps.IDarfGpsHtml
                                    wDarfGpsHtml &= DarfGps.DarfGpsHtml(cDarfGps)

                                    'inserir na tabela
                                    wDarfGpsHtml &= DarfGps.DarfGpsHtml(cDarfGps)
                                Else
                                    wQtdErros += 1
                                End If
                            Next
                        Else
                            ' This is shown when the file yielded no slip with StatusRegistro 1.
                            JalviRenFuncoes.FMsg($"Nenhuma guia válida encontrada no arquivo{vbCrLf}{vbCrLf}{wFile.FullName}", MessageBoxIcon.Exclamation)
                        End If
                        ' wQtdErros also counts slips rejected while parsing (StatusRegistro 0),
                        ' not only the rows with error text.
                        If wQtdErros > 0 Then JalviRenFuncoes.FMsg(If(wQtdErros <> 1, $"{wQtdErros} erros encontrados", "1 erro encontrado"), MessageBoxIcon.Exclamation)
                    End If
                Else
                    While Not sr.EndOfStream
                        ' Print-file lines are only trimmed at the end; no control characters are
                        ' stripped in this layout.
                        wLinha = sr.ReadLine.TrimEnd
                        If wLinha = "" Then
                        ElseIf wLinha.ToLower.StartsWith("pagadora: ") And
                            wLinha.Length >= 28 Then
                            wCpfCnpj = Funções.FInteiro(Funções.FSoAlgarismos(wLinha.Substring(wLinha.Length - 18)))
                            GerarCreditos(wCpfCnpj, sr)
                            wImportarArquivo = False
                            Exit While

                        Else
                            ' In this layout each non-blank line is one whole slip; there are no
                            ' header or continuation lines.
                            cDarfGps = New DarfGps(wLinha.PadRight(463))
                            ' aDarfGpsCodigos and aDarfGpsTipos are parallel arrays. The revenue
                            ' code's index in the first selects a comma list in the second, whose
                            ' field 0 is the guide type and field 2 the history; a code not found
                            ' rejects the slip.
                            iDarfGpsCodigos = Array.IndexOf(aDarfGpsCodigos, cDarfGps.CodigoReceita.ToString)
                            If iDarfGpsCodigos < 0 Then
                                cDarfGps.StatusRegistro = 0
                            End If
                            If iDarfGpsCodigos >= 0 Then cDarfGps.TipoDeGuia = aDarfGpsTipos(iDarfGpsCodigos).Split(CChar(","))(0)
                            If iDarfGpsCodigos >= 0 Then cDarfGps.Historico = aDarfGpsTipos(iDarfGpsCodigos).Split(CChar(","))(2)

                            wArquivo = wFile.Name
                            wDigito = ""
                            ' The account comes from the file name's leading digits: "1234abc.prn"
                            ' gives 1234, while a name that starts with a non-digit gives Val("")
                            ' = 0.
                            For wConta = 0 To wArquivo.Length - 1
                                If Not "0123456789".Contains(wArquivo(wConta)) Then Exit For
                                wDigito &= wArquivo(wConta)
                            Next
                            wContaGeral = Val(wDigito)

                            cCfjDarfGps = New CFJ(wContaGeral, 1)
                            cHtrDarfGps = New HTR(cDarfGps.Historico)
                            aSelectPrestador(1) = String.Format(aSelectPrestador(0),
                                                                cDarfGps.CpfCnpj)
                            wPfjPrestador = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(aSelectPrestador(1)))
                            cPfjPrestador = New PFJ(wPfjPrestador)
                            If wPfjPrestador = 0 Then wErros &= $"CPF/CNPJ prestador não cadastrado{vbCrLf}"
                            iRowIndex = DvwPesquisa.Rows.Add()
                            DvwPesquisa.Item("Seq", iRowIndex).Value = iRowIndex + 1
                            DvwPesquisa.Item("Conta", iRowIndex).Value = wContaGeral
                            DvwPesquisa.Item("Cadastro", iRowIndex).Value = cCfjDarfGps.Cadastro
                            DvwPesquisa.Item("Tipo", iRowIndex).Value = cDarfGps.TipoDeGuia
                            DvwPesquisa.Item("CodigoReceita", iRowIndex).Value = cDarfGps.CodigoReceita
                            DvwPesquisa.Item("Hist", iRowIndex).Value = cDarfGps.Historico
                            DvwPesquisa.Item("Descricao", iRowIndex).Value = cHtrDarfGps.Descricao
                            DvwPesquisa.Item("TipoPix", iRowIndex).Value = cHtrDarfGps.TipoPix
                            DvwPesquisa.Item("Prestador", iRowIndex).Value = wPfjPrestador
                            DvwPesquisa.Item("Nome", iRowIndex).Value = If(wPfjPrestador,
                                                                       cPfjPrestador.Nome,
                                                                       cDarfGps.Nome)
                            DvwPesquisa.Item("CpfCnpj", iRowIndex).Value = Funções.FCpfCnpj(cDarfGps.Pessoa, cDarfGps.CpfCnpj, False)
                            DvwPesquisa.Item("Telefone", iRowIndex).Value = If(wPfjPrestador,
                                                                            cPfjPrestador.Telefone,
                                                                            cDarfGps.Telefone)
                            DvwPesquisa.Item("VrPrincipal", iRowIndex).Value = cDarfGps.VrPrincipal
                            DvwPesquisa.Item("VrTotal", iRowIndex).Value = cDarfGps.VrTotal
                            DvwPesquisa.Item("Arquivo", iRowIndex).Value = wFile.FullName
                            ' Slips with TributoId 7 fill the competence, payment-date, other and
                            ' charges columns; all other slips fill the assessment, due-date, fine
                            ' and interest columns instead.
                            If cDarfGps.TributoId = 7 Then
                                DvwPesquisa.Item("Competencia", iRowIndex).Value = Format(cDarfGps.Competencia, "MM/yyyy")
                                DvwPesquisa.Item("Vencimento", iRowIndex).Value = cDarfGps.Pagamento
                                DvwPesquisa.Item("VrOutros", iRowIndex).Value = cDarfGps.VrOutros 'não há consistência para FGTS rescisão ou URV, o valor está, ao contrário, gravado no campo VrTotal
                                DvwPesquisa.Item("VrEncargos", iRowIndex).Value = cDarfGps.VrEncargos 'não há consistência para FGTS rescisão ou URV, o valor está, ao contrário, gravado no campo VrJuros
                                ' For example, Endereco "Rua A", Numero 10 and an empty
                                ' Complemento give "Rua A, 10"; a Numero of 0 leaves the number
                                ' out.
                                wEndereco = $"{cPfjPrestador.Endereco}{If(cPfjPrestador.Numero <> 0, $", {cPfjPrestador.Numero}", "")} {cPfjPrestador.Complemento}".Trim
                                ' All five address fields come from the provider only when a
                                ' provider was found and its Endereco is not empty; otherwise all
                                ' five come from the slip, so the two sources are never mixed.
                                DvwPesquisa.Item("Endereco", iRowIndex).Value = If(wPfjPrestador = 0 Or
                                                 cPfjPrestador.Endereco = "",
                                              cDarfGps.Endereco,
                                              wEndereco)
                                DvwPesquisa.Item("Bairro", iRowIndex).Value = If(wPfjPrestador = 0 Or
                                                 cPfjPrestador.Endereco = "",
                                              cDarfGps.Bairro,
                                              cPfjPrestador.Bairro)
                                DvwPesquisa.Item("Cidade", iRowIndex).Value = If(wPfjPrestador = 0 Or
                                                 cPfjPrestador.Endereco = "",
                                              cDarfGps.Cidade,
                                              cPfjPrestador.Cidade)
                                DvwPesquisa.Item("Estado", iRowIndex).Value = If(wPfjPrestador = 0 Or
                                                 cPfjPrestador.Endereco = "",
                                              cDarfGps.Estado,
                                              cPfjPrestador.Estado)
                                DvwPesquisa.Item("Cep", iRowIndex).Value = If(wPfjPrestador = 0 Or
                                                 cPfjPrestador.Endereco = "",
                                              cDarfGps.Cep,
                                              cPfjPrestador.Cep)
                            Else
                                DvwPesquisa.Item("Apuracao", iRowIndex).Value = cDarfGps.Apuracao
                                DvwPesquisa.Item("NumeroReferencia", iRowIndex).Value = cDarfGps.NumeroReferencia
                                DvwPesquisa.Item("Vencimento", iRowIndex).Value = cDarfGps.Vencimento
                                DvwPesquisa.Item("VrMulta", iRowIndex).Value = cDarfGps.VrMulta
                                DvwPesquisa.Item("VrJuros", iRowIndex).Value = cDarfGps.VrJuros
                            End If

                            ' In this branch an accepted slip reaches the HTML page even when its
                            ' account check fails; that failure only sets the row's error text and
                            ' adds to the count.
                            If cDarfGps.StatusRegistro = 1 Then
                                If wDarfGpsHtml <> "" Then wDarfGpsHtml &= DarfGps.QDarfGpsHtml
                                If wDarfGpsHtml = "" Then wDarfGpsHtml &= DarfGps.IDarfGpsHtml
                                wDarfGpsHtml &= DarfGps.DarfGpsHtml(cDarfGps)

                                'inserir na tabela
                                wDarfGpsHtml &= DarfGps.DarfGpsHtml(cDarfGps)

                                If cCfjDarfGps.StatusLeitura = 0 Then
                                    DvwPesquisa.Item("Erro", iRowIndex).Value = "Conta inativa ou inexiste"
                                    wQtdErros += 1
                                End If
                            Else
                                DvwPesquisa.Item("Erro", iRowIndex).Value = "DARF/GPS com erro"
                                wQtdErros += 1
                            End If
                        End If
                    End While
                End If
                ' Each reader is closed before sr is replaced by the next file's reader.
                sr.Close()
            Next
            aImpressaoDvw = Nothing

            If wImportarArquivo Then
                Funções.FDvwAutoSize(DvwPesquisa, 1000)
                ' The closing FDarfGpsHtml is added only when some slip opened the page.
                wDarfGpsHtml &= If(wDarfGpsHtml <> "", DarfGps.FDarfGpsHtml, "")

                If wDarfGpsHtml = "" Then JalviRenFuncoes.FMsg("Nenhuma guia encontrada (DARF/GPS)", MessageBoxIcon.Exclamation)
                ' The finished page goes to FExibirHtml together with the Darf.html path in
                ' Publico.wpPastaDocumentos.
                If wDarfGpsHtml <> "" Then Funções.FExibirHtml(wHtmlFile, wDarfGpsHtml)

                ' Saving is enabled only when the grid has rows and no error of any kind was
                ' counted in either layout.
                GravarBtn.Enabled = DvwPesquisa.Rows.Count > 0 And wQtdErros = 0
            End If
        Catch ex As Exception
            ' On any exception the current reader is closed first, then the error is reported
            ' through FErro with this form.
            If sr IsNot Nothing Then sr.Close()
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

End Class
