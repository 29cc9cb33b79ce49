' Form logic for a grid of ledger entries, covering three tasks. It assigns an accounting group to
' the current entry, changes an entry's payee through a search-and-confirm loop guarded by a
' server-side transaction, and imports a fixed-width PC_DPRC text file into an account. Import
' takes two clicks: the first fills the account grid, and the second validates the chosen account
' and start line, picks the file and calls ImportarVerificar. ImportarVerificar depends on
' form-level fields set earlier by ImportarBtn_Click (wCFJ, wPFJ, fi, wRegistroInicial,
' wQtLancamentos). Exceptions in each entry point are passed to JalviRenFuncoes.FErro.
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Partial Public Class FRMLDPI4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the group in row wRowGrupos of DvwGrupos as the accounting classification of the
    ''' entry under the current cell of DvwLancamentos, then moves the cursor down one row. The
    ''' shared wGRP and wLancamento fields are overwritten along the way.
    ''' </summary>
    Private Sub GravarGrupoIdContabil(ByVal wRowGrupos As Integer)
        Dim wColuna As DataGridViewColumn = Me.DvwLancamentos.SortedColumn
        Dim wCelula As DataGridViewCell = DvwLancamentos.CurrentCell
        Try
            ' A negative group row, no current cell, or a cell on a negative row index all end the
            ' method silently.
            If wRowGrupos < 0 Then Exit Sub
            If wCelula Is Nothing Then Exit Sub
            If wCelula.RowIndex < 0 Then Exit Sub
            ' Only a sort on a column other than "seq" is refused; an unsorted grid passes. When
            ' refused, the grid is re-sorted by seq ascending and nothing is saved, so the user
            ' has to repeat the action.
            If wColuna IsNot Nothing Then
                If wColuna.Name <> "seq" Then
                    Call FMsg("É obrigatório ordenar os lançamentos pela coluna SEQ{0}Tente novamente", MessageBoxIcon.Exclamation)
                    DvwLancamentos.Sort(DvwLancamentos.Columns("seq"), ComponentModel.ListSortDirection.Ascending)
                    Exit Sub
                End If
            End If
            wGRP.GrupoId = FInteiro(DvwGrupos("id", wRowGrupos).Value)
            wGRP.Nome = FTexto(DvwGrupos("nome", wRowGrupos).Value)
            wGRP.Grupo = FInteiro(DvwGrupos("grupo", wRowGrupos).Value)
            wGRP.SubGrupo = FInteiro(DvwGrupos("sub-grupo", wRowGrupos).Value)
            ' Group rows whose sub-group is 0 cannot be assigned and are ignored without a
            ' message.
            If wGRP.SubGrupo = 0 Then Exit Sub
            wLancamento = FInteiro(DvwLancamentos("lanç", wCelula.RowIndex).Value)
            ' The SQL template at index 0 is filled with a newline, the entry number, the group id
            ' and the login, and the result is stored at index 1 before being executed. The scalar
            ' result is not inspected.
            aLdpUpdateContabil(1) = String.Format(aLdpUpdateContabil(0), vbNewLine, Funções.FSqlNumeric(wLancamento), FSqlNumeric(wGRP.GrupoId), FSqlStr(wpLogin))
            Call FSqlExecuteScalar(aLdpUpdateContabil(1))
            ' The grid cells are updated locally to match what was just written, with the time
            ' taken from the client clock via Now.
            DvwLancamentos("classif", wCelula.RowIndex).Value = wGRP.GrupoId
            DvwLancamentos("descrição classif", wCelula.RowIndex).Value = wGRP.Nome
            DvwLancamentos("classif por", wCelula.RowIndex).Value = wpLogin
            DvwLancamentos("classif em", wCelula.RowIndex).Value = Now
            ' There is no next row to advance to when the last row was edited.
            If wCelula.RowIndex < (DvwLancamentos.Rows.Count - 1) Then
                DvwLancamentos.CurrentCell = DvwLancamentos("classif", wCelula.RowIndex + 1)
                ' The next row's existing classification is read into wGRP.GrupoId, replacing the
                ' id just saved. AlterarColuna is called only when that row is still unclassified
                ' (0).
                wGRP.GrupoId = FInteiro(DvwLancamentos("classif", wCelula.RowIndex + 1).Value)
                If wGRP.GrupoId = 0 Then
                    Call AlterarColuna(wCelula.RowIndex + 1, cClassif, "")
                End If
            End If

        Catch ex As Exception
            Call JalviRenFuncoes.FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Changes the payee code of one entry. The user types a code or a name, the matches are listed
    ''' in DvwFavorecido, and the user confirms a single match. The change is then applied by a
    ''' transaction that succeeds only if the entry is still unchanged on the server.
    ''' </summary>
    Private Sub AlterarCadastro(ByVal wRowIndex As Integer)
        Dim wCadastroDe As Integer
        Dim wCadastroPara As Integer
        Dim wTipoPix As Integer
        Dim wRemessa As Integer
        Dim wFavorecido As String
        Dim wWhere As String
        ' Index 0 is the batch template and index 1 receives the filled text. The batch updates
        ' TB_LDP only while the row still has the original code and no remessa or PIX type, and in
        ' that case logs an old→new entry in TB_OCR. It returns @Status: empty on success,
        ' otherwise a message. The catch block rolls back and returns a failure text.
        Dim aSql() As String =
        {"begin try{0}" +
         "  begin tran{0}" +
         "    declare @Lancamento    int={1}{0}" +
         "            @CadastroDe    int={2}{0}" +
         "            @CadastroPara  int={3}{0}" +
         "            @AlteradoPor   varchar(50)={4}{0}" +
         "            @AlteradoEm    datetime=SysDateTime(),{0}" +
         "            @Ocorrencia    varchar(max),{0}" +
         "            @ExisteLDP     char(1)='N',{0}" +
         "            @Status        varchar(max)=''{0}" +
         "    select  @ExisteLdp='S' from TB_LDP where LdpLancamento=@Lancamento and isnull(LdpCadastro,0)=isnull(@CadastroDe,0) and LdpRemessa is null and LdpTipoPix is null{0}{0}" +
         "    if @ExisteLdp='S'{0}" +
         "       begin{0}" +
         "         update TB_LDP set LdpCadastro=@CadastroPara where LdpLancamento=@Lancamento and isnull(LdpCadastro,0)=isnull(@CadastroDe,0) and LdpRemessa is null and LdpTipoPix is null{0}" +
         "         set @Ocorrencia='Cadastro alterado de ""'+isnull(ltrim(str(@CadastroDe,9,0)),'')+'"" para ""'+isnull(ltrim(str(@CadastroPara,9,0)),'')+'""'{0}" +
         "         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" +
         "                values ('TB_LDP', ltrim(str(@Lancamento,9,0)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}" +
         "       end{0}" +
         "    else{0}" +
         "       set @Status='Alteração não realizada. Lançamento alterado ou excluído.'{0}{0}" +
         "    select @Status{0}" +
         "    commit tran{0}" +
         "end try{0}" +
         "begin catch{0}" +
         "  rollback tran{0}" +
         "  select 'Não foi possível gravar a alteração'{0}" +
         "end catch",
         "---"}

        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub
            wLancamento = FInteiro(Me.DvwLancamentos("lanç", wRowIndex).Value)
            wCadastroDe = FInteiro(Me.DvwLancamentos("código", wRowIndex).Value)
            wTipoPix = FInteiro(Me.DvwLancamentos("tipo PIX", wRowIndex).Value)
            wRemessa = FInteiro(Me.DvwLancamentos("remessa", wRowIndex).Value)
            ' Entries with a PIX type or a remessa greater than zero count as electronic payments
            ' and are refused here. The SQL checks for null in both columns again.
            If wTipoPix > 0 Or wRemessa > 0 Then
                Call FMsg("Pagamentos eletrônicos não permitem alteração do favorecido", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Sorting by the code or payee column blocks the edit, even though these are the
            ' columns being changed.
            If DvwLancamentos.SortedColumn IsNot Nothing Then
                If {"código", "favorecido"}.Contains(DvwLancamentos.SortedColumn.Name) Then
                    Call FMsg("Ordene por outra coluna, para alterar código/favorecido", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            ' The "#" format turns a code of 0 into an empty string, so the prompt starts blank
            ' when the entry has no payee.
            wFavorecido = Format(wCadastroDe, "#######")
            ' The loop ends only on an empty input, on re-entering the same code, or after a
            ' successful save. Every other path asks again.
            Do
                wFavorecido = InputBox("Novo favorecido (código/nome):", wpProjeto, wFavorecido)
                ' Non-numeric text fails to parse and leaves wCadastroPara at 0, which selects the
                ' name search below.
                UInteger.TryParse(FTrim(wFavorecido), wCadastroPara)
                ' InputBox returns an empty string on Cancel, so Cancel also leaves the loop here.
                If wFavorecido = "" Or (wCadastroPara > 0 And wCadastroPara = wCadastroDe) Then
                    Exit Sub
                Else
                    Me.DvwFavorecido.Visible = False
                    Me.Refresh()
                    ' Name searches become a LIKE pattern unless the user already typed a %: for
                    ' example, "joao silva" becomes "%joao%silva%". Code searches send an empty
                    ' pattern.
                    wWhere = If(wCadastroPara > 0, "", If(wFavorecido.Contains("%"), wFavorecido, String.Format("%{0}%", wFavorecido.Replace(" ", "%"))))
                    ' This predicate text is spliced into the search template, choosing a match on
                    ' the code parameter or on the name pattern.
                    wWhereFavorecido = If(wCadastroPara > 0, "PfjCadastro=@Cadastro", "PfjNome like @Nome")
                    ' The search is also bounded by the dates in DataDePkr and DataAtePkr, passed
                    ' without a time part.
                    aFavorecidoPesquisaAlteracao(1) = String.Format(aFavorecidoPesquisaAlteracao(0), vbNewLine, FSqlNumeric(wCadastroPara), FSqlStr(wWhere), FSqlData(DataDePkr.Value.Date), FSqlData(DataAtePkr.Value.Date), wWhereFavorecido)
                    If Not FDvwFill(Me, DvwFavorecido, aFavorecidoPesquisaAlteracao) Then

                    Else
                        ' With more than one match the list stays on screen and the loop asks
                        ' again, so the user can narrow the search.
                        If DvwFavorecido.Rows.Count > 1 Then
                            'pode continuar no LOOP
                        Else
                            ' Otherwise the first row of the result is taken as the chosen payee,
                            ' and the user confirms its code and name. Answering No returns to the
                            ' prompt.
                            wCadastroPara = FInteiro(DvwFavorecido("cód", 0).Value)
                            If FYesNo(String.Format("{0}-{1}{2}{3}Confirma?", wCadastroPara, FTexto(DvwFavorecido("nome", 0).Value), L, L), MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                'pode continuar no LOOP
                            Else
                                ' Placeholders are filled in this order: {0} newline, {1} entry,
                                ' {2} old code, {3} new code, {4} login.
                                aSql(1) = String.Format(aSql(0), vbNewLine, Funções.FSqlNumeric(wLancamento), FSqlNumeric(wCadastroDe), FSqlNumeric(wCadastroPara), FSqlStr(wpLogin))
                                wStatus = FTexto(FSqlExecuteScalar(aSql(1)))
                                ' The grid row is updated and the loop ends only when
                                ' FSemErrosAlertas accepts the status returned by the batch.
                                ' Otherwise the prompt appears again.
                                If FSemErrosAlertas(wStatus, "") Then
                                    DvwLancamentos("código", wRowIndex).Value = FInteiro(DvwFavorecido("cód", 0).Value)
                                    DvwLancamentos("favorecido", wRowIndex).Value = FTexto(DvwFavorecido("nome", 0).Value)
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If

            Loop


        Catch ex As Exception
            Call JalviRenFuncoes.FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Entry point for the DEMREC import, handling both clicks of the two-step flow.
    ''' </summary>
    Private Sub ImportarBtn_Click(sender As Object, e As EventArgs) Handles ImportarBtn.Click
        Dim wCelula As DataGridViewCell = Me.DvwContas.CurrentCell
        Try
            If Not HorarioEVersaoCorretos() Then Exit Sub
            'instruções abaixo para continuar a seleção de arquivo TXT de contas logo após a escolha de cada arquivo TXT de lançamentos
            If Not (Me.DvwContas.Visible) Or (Me.DvwContas.Rows.Count = 0) OrElse Not (Me.DvwContas.Tag = "ImportacaoDEMREC") Then
                aContasImportadas(1) = String.Format(aContasImportadas(0), vbNewLine)
                Call FDvwFill(Me, Me.DvwContas, aContasImportadas)
                Me.StatusTxt.Visible = True
                Exit Sub
            End If
            ' The target must be given by a single cell in the "conta" column. Whole-row
            ' selections, no cell, or another column all produce the same message.
            If Me.DvwContas.SelectedRows.Count > 0 Then
                Call FMsg("Clique no número da conta que deverá receber os lançamentos", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If wCelula Is Nothing Then
                Call FMsg("Clique no número da conta que deverá receber os lançamentos", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If wCelula.RowIndex < 0 Then
                Call FMsg("Clique no número da conta que deverá receber os lançamentos", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If DvwContas.Columns(wCelula.ColumnIndex).Name <> "conta" Then
                Call FMsg("Clique no número da conta que deverá receber os lançamentos", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' StatusLeitura = 0 is treated as "account not found".
            wCFJ = New CFJ(DvwContas("conta", wCelula.RowIndex).Value, False)
            If wCFJ.StatusLeitura = 0 Then
                Call FMsg("Conta não encontrada", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only accounts from 2000001 to 2999999 inclusive may receive imported entries.
            If wCFJ.ContaId < 2000001 Or wCFJ.ContaId > 2999999 Then
                Call FMsg("Os lançamentos deverão ser importados para contas com número entre 2.000.001 e 2.999.999", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            wPFJ = New PFJ(wCFJ.Cadastro)
            ' Existing entries in the account decide whether the user is asked where to resume.
            wQtLancamentos = FInteiro(FSqlExecuteScalar(String.Format("select count(1) from TB_LDP where LdpCtaConta={0}", wCFJ.ContaId)))
            If wQtLancamentos > 0 Then
                Call FMsg(String.Format("Existe(m) {0} lançamento(s) na conta {1}", wQtLancamentos, wCFJ.ContaId), MessageBoxIcon.Exclamation)
                sRegistroInicial = "1"
                Do
                    ' With N existing entries the prompt offers 1 to N+1. For example, with 120
                    ' entries, typing 121 skips the first 120 file lines. Any whole number ≥ 1 is
                    ' accepted, and an empty answer cancels.
                    sRegistroInicial = InputBox(String.Format("Linha inicial (1 a {0}):", (wQtLancamentos + 1).ToString), wpProjeto, sRegistroInicial)
                    If sRegistroInicial = "" Then Exit Sub
                Loop Until UInteger.TryParse(sRegistroInicial, wRegistroInicial) And wRegistroInicial >= 1
            Else
                wRegistroInicial = 1
            End If
            ' The starting folder of the file dialog can be set by the first line of this ini
            ' file, with CR/LF removed.
            If File.Exists("c:\vs\Renteno\DEMREC.ini") Then
                Me.Ofd.InitialDirectory = File.ReadAllText("c:\vs\Renteno\DEMREC.ini").Replace(vbCrLf, "")
            End If
            ' If a subfolder named after the company's trade name holds PC_DPRC.TXT, the dialog
            ' opens there instead.
            If File.Exists(String.Format("{0}\{1}\PC_DPRC.TXT", Me.Ofd.InitialDirectory, wPFJ.NomeFantasia)) Then
                Me.Ofd.InitialDirectory = String.Format("{0}\{1}", Me.Ofd.InitialDirectory, wPFJ.NomeFantasia)
            End If
            Me.Ofd.Filter = "Arquivos TXT|PC_DPRC*.TXT"
            Me.Ofd.FileName = "PC_DPRC.TXT"
            Me.Ofd.ShowDialog()
            ' The dialog result is not checked; the method continues only when the resulting file
            ' name exists on disk.
            If Not File.Exists(Me.Ofd.FileName) Then
            Else
                fi = New FileInfo(Me.Ofd.FileName)
                Me.StatusTxt.Text = Me.Ofd.FileName
                ' Company 984 is switched to 985 only when the file sits in a folder ending in
                ' \GALSALIN, compared case-insensitively via ToUpper.
                If wCFJ.Cadastro = 984 And fi.DirectoryName.ToUpper.EndsWith("\GALSALIN") Then
                    Call FMsg("Será considerada empresa 985-GALSALIN", MessageBoxIcon.Exclamation)
                    wCFJ.Cadastro = 985
                    wPFJ = New PFJ(985)
                End If
                wPergunta = String.Format("Empresa: {0}-{1}{2}{3}{4}" +
                                          "Arquivo: {5} " +
                                          "Conta: {6}{7}{8}" +
                                          "1-(I)mportar ou 2-(V)erificar?",
                                          wPFJ.Cadastro, wPFJ.Nome, L, fi.Directory, L,
                                          fi.Name.ToLower, wCFJ.ContaId, L, L)
                ' "V" is pre-filled, so accepting the default runs a verification.
                wResposta = "V"
                Do
                    wResposta = InputBox(wPergunta, wpProjeto, wResposta)
                    If wResposta = "" Then
                        Exit Sub
                    ElseIf {"1", "I", "2", "V"}.Contains(wResposta) Then
                        Exit Do
                    End If
                Loop
                If {"1", "I"}.Contains(wResposta) Then
                    ImportarVerificar("I")
                End If
                If {"2", "V"}.Contains(wResposta) Then
                    ImportarVerificar("V")
                End If
            End If
        Catch ex As Exception
            Call JalviRenFuncoes.FErro(ex, Me)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the selected file line by line, validates each 258-character record and builds GRP and
    ''' LDP objects from its fields. Problems are written to a result file, and the counters are
    ''' shown in StatusTxt. It relies on fi, wCFJ, wPFJ and wRegistroInicial having been set by
    ''' ImportarBtn_Click.
    ''' </summary>
    Private Sub ImportarVerificar(ByVal wOperacao As String)
        Try
            wRegistro = 0
            wIncluidos = 0
            wAlterados = 0
            wDesconsiderados = 0
            wComErro = 0
            AlertarInexistenciaDeLancamentos = False
            ' Example: trade name ABC, company 7 and account 2000123 give
            ' c:\vs\DEMREC_ABC_007_2000123_resultado_importação.txt. The company number is padded
            ' to three digits, and the file is overwritten on each run.
            wArquivoComOsErros = String.Format("c:\vs\DEMREC_{0}_{1}_{2}_resultado_importação.txt",
                                               wPFJ.NomeFantasia,
                                               wCFJ.Cadastro.ToString.PadLeft(3, "0"),
                                               wCFJ.ContaId)
            ' The input file is decoded with code page 850.
            sr = New StreamReader(fi.FullName, System.Text.Encoding.GetEncoding(850))
            sw = New StreamWriter(wArquivoComOsErros)
            Call FFrmWait(Me)
            Do While Not sr.EndOfStream
                wDPRC = sr.ReadLine
                Try
                    If wDPRC.StartsWith(Chr(26)) Then
                        'é EOF (final de arquivo) no Word
                        Exit Do
                    End If
                    ' Every line read is counted, including skipped ones, so wRegistro matches the
                    ' file's line number in messages and in the resume check.
                    wRegistro += 1
                    ' Lines before the chosen start line are skipped without being validated.
                    If wRegistro < wRegistroInicial Then
                        Continue Do
                    End If
                    ' Progress is redrawn in yellow for every processed line.
                    JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, String.Format("LIDO {0} INC {1} ALT {2} DESC {3} ERRO {4}", wRegistro, wIncluidos, wAlterados, wDesconsiderados, wComErro), Color.Yellow, True)
                    ' The last field starts at offset 256 and is 2 characters long, so a valid
                    ' record is exactly 258 characters.
                    If wDPRC.Length <> 258 Then
                        Call sw.Write(String.Format("{0}Linha {1} com tamanho incorreto | Esperado: 258 | Encontrado: {2}", L, wRegistro, wDPRC.Length.ToString))
                        wComErro += 1
                        Continue Do
                    End If
                    ' Fields are cut at fixed offsets and trimmed. Because the length is checked
                    ' first, these Substring calls cannot go out of range.
                    wLan = wDPRC.Substring(0, 16).Trim
                    wCon = wDPRC.Substring(16, 8).Trim
                    wObr = wDPRC.Substring(24, 40).Trim
                    wCta = wDPRC.Substring(64, 4).Trim
                    wMes = wDPRC.Substring(68, 9).Trim
                    wAno = wDPRC.Substring(77, 4).Trim
                    wDat = wDPRC.Substring(81, 8).Trim
                    ' Padding ensures four digits, so "45" becomes "0045" and an empty field
                    ' becomes "0000". The Substring calls that split group and sub-group therefore
                    ' never fail.
                    wCdh = wDPRC.Substring(89, 4).Trim.PadLeft(4, "0")
                    wHis = wDPRC.Substring(93, 31).Trim
                    wChi = wDPRC.Substring(124, 29).Trim
                    wHif = wDPRC.Substring(153, 60).Trim
                    wDeb = wDPRC.Substring(213, 12).Trim
                    wCre = wDPRC.Substring(225, 12).Trim
                    wAdm = wDPRC.Substring(237, 1).Trim
                    wGru = wDPRC.Substring(238, 2).Trim
                    wSgr = wDPRC.Substring(240, 4).Trim.PadLeft(4, "0")
                    wPed = wDPRC.Substring(244, 10).Trim
                    wAdi = wDPRC.Substring(254, 1).Trim
                    wTip = wDPRC.Substring(255, 1).Trim
                    wCas = wDPRC.Substring(256, 2).Trim
                    ' Lines where both amounts are zero are dropped without being counted or
                    ' logged.
                    If Val(wDeb) = 0 And Val(wCre) = 0 Then
                        Continue Do
                    End If
                    ' A line with both a debit and a credit greater than zero is logged as an
                    ' error and skipped.
                    If Val(wDeb) > 0 And Val(wCre) > 0 Then
                        Call sw.Write(String.Format("{0}Linha {1} Lançamento com valor a DÉBITO e a CRÉDITO | DEB {2} | CRE {3} | LAN {4}", L, wRegistro, wDeb, wCre, wLan))
                        wComErro += 1
                        Continue Do
                    End If

                    wGRP = New GRP
                    wLDP = New LDP

                    wGRP.Tipo = SolnoLor.JalviRen_Tipo.Lançamento_vs_Grupo__Cadastro_do_Grupo__Próprio
                    ' The first digit is the group and the next three are the sub-group. For
                    ' "3045" that gives group 3 and sub-group 45.
                    wGRP.Grupo = wCdh.Substring(0, 1)
                    wGRP.SubGrupo = wCdh.Substring(1, 3)
                    ' The id combines type, group and sub-group as Tipo×100000 + Grupo×1000 +
                    ' SubGrupo, so "3045" gives Tipo×100000 + 3045.
                    wGRP.GrupoId = wGRP.Tipo * 100000 + wGRP.Grupo * 1000 + wGRP.SubGrupo
                    wGRP.Nome = wHis
                    wGRP.AlteradoPor = "JalviRen"
                    ' DAT arrives as yyyyMMdd and is rearranged into dd/MM/yyyy text. The same
                    ' conversion is used for the entry's date and payment date.
                    wGRP.AlteradoEm = String.Format("{0}/{1}/{2}", wDat.Substring(6, 2), wDat.Substring(4, 2), wDat.Substring(0, 4))
                    wGRP.Situacao = 1

                    wGRP_Contabil.Tipo = SolnoLor.JalviRen_Tipo.Lançamento_vs_Grupo__Cadastro_do_Grupo__Contábil
                    ' SGR gives a two-digit group and a two-digit sub-group, and a group of 00
                    ' becomes 99. For example, "0012" gives Tipo×100000 + 99012.
                    wGRP_Contabil.Grupo = If(Val(wSgr.Substring(0, 2)) = 0, 99, wSgr.Substring(0, 2))
                    wGRP_Contabil.SubGrupo = wSgr.Substring(2, 2)
                    wGRP_Contabil.GrupoId = wGRP_Contabil.Tipo * 100000 + wGRP_Contabil.Grupo * 1000 + wGRP_Contabil.SubGrupo

                    wLDP.Data = String.Format("{0}/{1}/{2}", wDat.Substring(6, 2), wDat.Substring(4, 2), wDat.Substring(0, 4))
                    wLDP.Valor = Val(wDeb) + Val(wCre)
                    ' A non-zero debit selects history 1101; otherwise 2201 is used.
                    wLDP.Historico = If(Val(wDeb) <> 0, 1101, 2201)
                    ' The order number is appended unless PED is exactly "0". A blank PED still
                    ' adds " pedido " with nothing after it.
                    wLDP.Descricao = (wHis + " " + wChi).Trim + If(wPed = "0", "", String.Format(" pedido {0}", wPed))
                    wLDP.CtaConta = wCFJ.ContaId
                    wLDP.Pagamento = String.Format("{0}/{1}/{2}", wDat.Substring(6, 2), wDat.Substring(4, 2), wDat.Substring(0, 4))
                    wLDP.Situacao = 7
                    wLDP.Empresa = wCFJ.Cadastro

                    wLDP.GrupoId = wGRP.GrupoId
                    wLDP.GrupoIdContabil = wGRP_Contabil.GrupoId
                    wLDP.NrFechamento = Val(wCta)
                    wLDP.Diversos = String.Format("{0}", wCon)
                    ' This Boolean is True only when the ADM flag is "N".
                    wLDP.ExclusaoAdm = wAdm = "N"

                Catch ex As Exception
                    ' Any exception while building a line is logged with the raw line and every
                    ' parsed field, and processing continues with the next line.
                    wComErro += 1
                    Call sw.Write(String.Format("{0}{1}{2}" +
                                                "Linha {3} ERRO: {4}{5}{6}" +
                                                "{7}{8}{9}" +
                                                "{10}{11}{12}{13}",
                                                L, "".PadRight(80, "-"), L, wRegistro, Err.Description, L, L,
                                                wDPRC, L, L,
                                                ConteudoDoRegistro(), L, "".PadRight(80, "-"), L))
                    Continue Do
                End Try
            Loop
            sr.Close()
            sw.Close()
            ' An occurrence is recorded only when at least one line was read. When the account
            ' already had entries, the recorded text also includes that count and the last
            ' progress status.
            If wRegistro > 0 Then
                Call Funções.FOcrUpdate(String.Format("DEMREC / {0}", wPFJ.NomeFantasia),
                                        wRegistro.ToString + If(wQtLancamentos = 0, "", String.Format("/{0} | Status: {1}", wQtLancamentos, StatusTxt.Text)))
            End If
            ' The final counters turn green when no line failed and tomato otherwise, and are
            ' shown in a message. The status box then shows the result file's path.
            JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, String.Format("LIDO {0} INC {1} ALT {2} DESC {3} ERRO {4}", wRegistro, wIncluidos, wAlterados, wDesconsiderados, wComErro), If(wComErro = 0, Color.LightGreen, Color.Tomato), True)
            Call FMsg(Me.StatusTxt.Text, MessageBoxIcon.Exclamation)
            JalviRenFuncoes.FTxtTextoCor(Me.StatusTxt, wArquivoComOsErros, Color.LightGreen, True)


        Catch ex As Exception
            Call JalviRenFuncoes.FErro(ex, Me)
        End Try
        ' Runs after both success and caught errors, undoing the wait state set by FFrmWait.
        Call FFrmDefault(Me, False)
    End Sub
    ''' <summary>
    ''' Builds the error-log dump of the current record: each of the 20 parsed fields, labelled and
    ''' in quotes, in file-layout order.
    ''' </summary>
    Private Function ConteudoDoRegistro() As String
        Return L +
            String.Format("LAN: ""{0}""{1}" +
                          "CON: ""{2}""{3}" +
                          "OBR: ""{4}""{5}" +
                          "CTA: ""{6}""{7}" +
                          "MES: ""{8}""{9}" +
                          "ANO: ""{10}""{11}" +
                          "DAT: ""{12}""{13}" +
                          "CDH: ""{14}""{15}" +
                          "HIS: ""{16}""{17}" +
                          "CHI: ""{18}""{19}",
                wLan, L,
                wCon, L,
                wObr, L,
                wCta, L,
                wMes, L,
                wAno, L,
                wDat, L,
                wCdh, L,
                wHis, L,
                wChi, L) +
             String.Format("HIF: ""{0}""{1}" +
                           "DEB: ""{2}""{3}" +
                           "CRE: ""{4}""{5}" +
                           "ADM: ""{6}""{7}" +
                           "GRU: ""{8}""{9}" +
                           "SGR: ""{10}""{11}" +
                           "PED: ""{12}""{13}" +
                           "ADI: ""{14}""{15}" +
                           "TIP: ""{16}""{17}" +
                           "CAS: ""{18}""{19}",
                wHif, L,
                wDeb, L,
                wCre, L,
                wAdm, L,
                wGru, L,
                wSgr, L,
                wPed, L,
                wAdi, L,
                wTip, L,
                wCas, L)
    End Function
    ''' <summary>
    ''' Runs on every close of the form, including a close through SairBtn.
    ''' </summary>
    Private Sub FRMLDPI4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call FFrmSaveWLS(Me, "")
    End Sub
    ''' <summary>
    ''' Close raises FormClosing, so FFrmSaveWLS also runs on this path.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
