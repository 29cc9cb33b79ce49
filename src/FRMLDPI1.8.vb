' Drives a form that sets up its entry fields, records DARF/GPS payment guides for the rows
' selected in DvwPesquisa, and lists account balances and statements. IniciarLancamento resets the
' entry textboxes and combos and replaces the form-level LDP, GTR, CFJ, PFJ, HTR and GRP objects.
' GravarDarfGps makes two passes over the selected rows: the first checks for existing and overdue
' guides and asks for confirmation, and the second builds an LDP and a GTR per eligible row and
' runs one insert whose scalar result is the new guide id. Saldo and Extrato both call
' PeriodoSaldoExtrato first to settle the date range, then fill grids from SQL templates kept in
' string arrays, where index 0 holds the template and index 1 the formatted statement.
Imports SolnoLor.Funções
Imports SolnoLor.JalviRenFuncoes
Imports SolnoLor.Publico
Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the form for a new entry. With pReadOnly True (the default) the combos and
    ''' GravarBtn are disabled; with False each one follows the per-user list aObjetosHabilitados.
    ''' </summary>
    Private Sub IniciarLancamento(Optional pReadOnly As Boolean = True)
        ' Only this first group of textboxes follows pReadOnly; the name textboxes and the five
        ' barcode parts below are always passed True, so they stay read-only in both modes.
        FTxtReadOnly({FavorecidoTxt, HistoricoTxt, ComplementoTxt, GrupoIdTxt, FormaPagamentoTxt, PagamentoTxt, VrPagamentoTxt}, pReadOnly, True, True, True, True)
        FTxtReadOnly({FavorecidoNomeTxt, HistoricoNomeTxt, GrupoIdNomeTxt}, True, True, True, True, True)
        FTxtReadOnly({CodigoBarra1Txt, CodigoBarra2Txt, CodigoBarra3Txt, CodigoBarra4Txt, CodigoBarra5Txt}, True, True, True, False, True)
        ' The favoured-party combo starts at the form-level index wGrupo.
        FavorecidoCbx.SelectedIndex = wGrupo
        FCbxSet({FormaPagamentoCbx, TipoAplicacaoCbx})
        AlteracaoTxt.Visible = False
        LeituraOpticaChk.Checked = False
        ' Fresh empty objects drop whatever the previous entry left in the shared fields;
        ' GravarDarfGps later replaces cLdpNovo and cGtrNovo again for each row it records.
        cLdpNovo = New LDP
        cGtrNovo = New GTR
        cGtrAtual = New GTR
        cCfjFavorecido = New CFJ
        cPfjFavorecido = New PFJ
        cHTR = New HTR
        cGRP = New GRP
        If pReadOnly Then
            FavorecidoCbx.Enabled = False
            FormaPagamentoCbx.Enabled = False
            TipoAplicacaoCbx.Enabled = False
            GravarBtn.Enabled = False
        Else
            ' A control is enabled when its name is in aObjetosHabilitados or when the first
            ' element is "*", which enables all of them. Because Or does not short-circuit,
            ' element 0 is read even when Contains already succeeds, so the list must hold at
            ' least one element.
            FavorecidoCbx.Enabled = aObjetosHabilitados.Contains(FavorecidoCbx.Name) Or aObjetosHabilitados(0) = "*"
            FormaPagamentoCbx.Enabled = aObjetosHabilitados.Contains(FormaPagamentoCbx.Name) Or aObjetosHabilitados(0) = "*"
            TipoAplicacaoCbx.Enabled = aObjetosHabilitados.Contains(TipoAplicacaoCbx.Name) Or aObjetosHabilitados(0) = "*"
            GravarBtn.Enabled = aObjetosHabilitados.Contains(GravarBtn.Name) Or aObjetosHabilitados(0) = "*"
        End If
        ' The payment-form textbox tracks its combo, and it is emptied when disabled so a stale
        ' code is not left behind.
        FormaPagamentoTxt.Enabled = FormaPagamentoCbx.Enabled
        If Not FormaPagamentoCbx.Enabled Then FormaPagamentoTxt.Text = ""
    End Sub
    ''' <summary>
    ''' Records one guide per selected grid row that has no GuiaID and no error. Results are written
    ''' back into each row's GuiaID and Erro cells, which makes a second run over the same rows skip
    ''' them.
    ''' </summary>
    Private Sub GravarDarfGps()
        Dim wGuiaAtual As Integer
        Dim wPrestadorId As Integer
        Dim wTipoPix As Short
        Dim wCodigoReceita As Short
        Dim wApuracao As Date
        Dim wCompetencia As Date
        Dim wVencimento As Date
        Dim wVrPrincipal As Decimal
        Dim wVrGuiaAtual As Decimal
        Dim wErro As String
        ' wContVencidos, wContPodeGravar and wContGuiaExistente are filled by the first pass; the
        ' other counters are filled by the second pass, which does the writing.
        Dim wContVencidos As Integer = 0
        Dim wContGravados As Integer = 0
        Dim wContDesconsiderados As Integer = 0
        Dim wContComErro As Integer = 0
        Dim wContPodeGravar As Integer = 0
        Dim wContGuiaExistente As Integer = 0
        Try
            ' First pass: only rows with GuiaID 0 and an empty Erro are checked. Nothing is
            ' written to the database here; only the GuiaExistente cell may change.
            For Each RecolhimentoDvr As DataGridViewRow In DvwPesquisa.SelectedRows
                ' Progress shows the row index in TotalTxt on a yellow background.
                FTxtTextoCor(TotalTxt, String.Format("Verificando {0}", RecolhimentoDvr.Index), Color.Yellow, True)
                wGuiaAtual = FInteiro(DvwPesquisa("GuiaID", RecolhimentoDvr.Index).Value)
                wErro = FTexto(DvwPesquisa("Erro", RecolhimentoDvr.Index).Value, 0)
                If wGuiaAtual = 0 And wErro = "" Then
                    wPrestadorId = FInteiro(DvwPesquisa("Prestador", RecolhimentoDvr.Index).Value)
                    wTipoPix = FInteiro(DvwPesquisa("TipoPix", RecolhimentoDvr.Index).Value)
                    wCodigoReceita = FInteiro(DvwPesquisa("CodigoReceita", RecolhimentoDvr.Index).Value)
                    wApuracao = FData(DvwPesquisa("Apuracao", RecolhimentoDvr.Index).Value, True)
                    wCompetencia = FData(DvwPesquisa("Competencia", RecolhimentoDvr.Index).Value, True)
                    wVencimento = FData(DvwPesquisa("Vencimento", RecolhimentoDvr.Index).Value, True)
                    wVrPrincipal = Fdecimal(DvwPesquisa("VrPrincipal", RecolhimentoDvr.Index).Value)
                    ' wSelectGtr takes {0} as a line break, then prestador, pix type, revenue
                    ' code, apuração, competência, vencimento and principal, in that order.
                    wSelect = String.Format(wSelectGtr, New Object() {vbCrLf, FSqlNumeric(wPrestadorId, ",", True), FSqlNumeric(wTipoPix, ",", True), FSqlNumeric(wCodigoReceita, ",", True), FSqlData(wApuracao, ","), FSqlData(wCompetencia, ","), FSqlData(wVencimento, ","), FSqlNumeric(wVrPrincipal, ",", True)})
                    wVrGuiaAtual = Fdecimal(FSqlExecuteScalar(wSelect))
                    ' A guide counts as overdue when its due date is before today. Such a row is
                    ' still counted as recordable; it only triggers the warning below.
                    wContVencidos = wContVencidos + If(wVencimento < Now.Date, 1, 0)
                    wContPodeGravar += 1
                    ' A positive result marks the row. For example, with a principal of 150.00, a
                    ' result of 150.00 gives "Existe guia com mesmo valor", while a result of
                    ' 90.00 gives "Existe guia de" followed by the masked 90.00.
                    If wVrGuiaAtual > 0.0 Then
                        DvwPesquisa("GuiaExistente", RecolhimentoDvr.Index).Value = If(wVrGuiaAtual = wVrPrincipal, "Existe guia com mesmo valor", String.Format("Existe guia de {0}", FdecimalMask(wVrGuiaAtual, True, True, 0)))
                        wContGuiaExistente += 1
                    End If
                End If
            Next
            FTxtTextoCor(TotalTxt, "", SystemColors.Window, True)
            ' Each kind of warning is shown once with its count, then a single Yes/No prompt whose
            ' default is No. Answering No leaves before anything is written.
            If wContGuiaExistente > 0 Or wContVencidos > 0 Then
                If wContGuiaExistente > 0 Then FMsg(String.Format("Atenção: existe(m) {0} guia(s) para o mesmo{1}CPF/CNPJ, cód.receita, apuração, competência e vencimento", wContGuiaExistente, vbCrLf), MessageBoxIcon.Warning)
                If wContVencidos > 0 Then FMsg(String.Format("Atenção: existe(m) {0} guia(s) vencida(s)", wContVencidos), MessageBoxIcon.Warning)
                If FYesNo("Quer prosseguir mesmo assim e gerar novos recolhimentos?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If
            ' If no selected row passed the first-pass filter, the method stops here.
            If wContPodeGravar = 0 Then
                FMsg("Nenhuma guia será gravada", MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' With exactly one recordable row there is no second prompt; with more, a confirmation
            ' is asked with Yes as the default.
            If wContPodeGravar > 1 Then
                If Not FYes(String.Format("Confirma gravação de {0} guias?", wContPodeGravar), MessageBoxDefaultButton.Button1) Then Exit Sub
            End If
            ' FFrmWait is called only after every early exit, so the FFrmDefault call after the
            ' Try block always pairs with it, including after an exception.
            FFrmWait(Me)
            ' Second pass: GuiaID and Erro are read again. A recorded row or one marked "1-ok" is
            ' skipped in green, any other non-empty Erro is counted as an error in yellow-blue,
            ' and only the remaining rows are inserted. Rows flagged as duplicate or overdue in
            ' the first pass are still inserted here.
            For Each RecolhimentoDvr As DataGridViewRow In DvwPesquisa.SelectedRows
                FTxtTextoCor(TotalTxt, String.Format("Gravando {0}", RecolhimentoDvr.Index), Color.Yellow, True)
                wGuiaAtual = FInteiro(DvwPesquisa("GuiaID", RecolhimentoDvr.Index).Value)
                wErro = FTexto(DvwPesquisa("Erro", RecolhimentoDvr.Index).Value, 0)
                If wGuiaAtual > 0 Or wErro = "1-ok" Then
                    FDvwCellStyle(DvwPesquisa, RecolhimentoDvr.Index, DvwCellLightGreen)
                    wContDesconsiderados = wContDesconsiderados + 1
                ElseIf wErro <> "" Then
                    FDvwCellStyle(DvwPesquisa, RecolhimentoDvr.Index, DvwCellYellowBlue)
                    wContComErro = wContComErro + 1
                Else
                    ' Data and Pagamento both take the due date and Valor takes VrTotal. Empresa
                    ' comes from the "Cadastro" column and Cadastro from the "Prestador" column.
                    ' The same login fills all three user fields, and Situacao is fixed at 3.
                    cLdpNovo = New LDP With {
                                                            .Data = FData(DvwPesquisa("Vencimento", RecolhimentoDvr.Index).Value, False),
                                                            .Valor = Fdecimal(DvwPesquisa("VrTotal", RecolhimentoDvr.Index).Value),
                                                            .Historico = FInteiro(DvwPesquisa("Hist", RecolhimentoDvr.Index).Value),
                                                            .Descricao = FTexto(DvwPesquisa("Tipo", RecolhimentoDvr.Index).Value, 0),
                                                            .CtaConta = FInteiro(DvwPesquisa("Conta", RecolhimentoDvr.Index).Value),
                                                            .LancadoPor = wpLogin,
                                                            .LiberadoPor = wpLogin,
                                                            .PagoPor = wpLogin,
                                                            .Pagamento = FData(DvwPesquisa("Vencimento", RecolhimentoDvr.Index).Value, False),
                                                            .Situacao = 3,
                                                            .Empresa = FInteiro(DvwPesquisa("Cadastro", RecolhimentoDvr.Index).Value),
                                                            .Cadastro = FInteiro(DvwPesquisa("Prestador", RecolhimentoDvr.Index).Value),
                                                            .TipoPix = FInteiro(DvwPesquisa("TipoPix", RecolhimentoDvr.Index).Value)
                                                    }
                    ' The PFJ loaded for the prestador supplies the name, person type, CPF/CNPJ
                    ' and address copied into the guide.
                    cPfjDarfGps = New PFJ(cLdpNovo.Cadastro)
                    ' The guide reuses the LDP's company, account, TipoPix (as FormaPagamento),
                    ' Descricao (as TipoDeGuia) and Historico. PercentualSimples, VrReceita and
                    ' VrResiduo are fixed at 0 and Situacao at 1.
                    cGtrNovo = New GTR With {
                                                            .CadastroTomador = cLdpNovo.Empresa,
                                                            .ContaId = cLdpNovo.CtaConta,
                                                            .FormaPagamento = cLdpNovo.TipoPix,
                                                            .TipoDeGuia = cLdpNovo.Descricao,
                                                            .CodigoReceita = FInteiro(DvwPesquisa("CodigoReceita", RecolhimentoDvr.Index).Value),
                                                            .Historico = cLdpNovo.Historico,
                                                            .Nome = cPfjDarfGps.Nome,
                                                            .Pessoa = cPfjDarfGps.Pessoa,
                                                            .CpfCnpj = cPfjDarfGps.CpfCnpj,
                                                            .Endereco = cPfjDarfGps.Endereco,
                                                            .Numero = cPfjDarfGps.Numero,
                                                            .Complemento = cPfjDarfGps.Complemento,
                                                            .Bairro = cPfjDarfGps.Bairro,
                                                            .Cidade = cPfjDarfGps.Cidade,
                                                            .Estado = cPfjDarfGps.Estado,
                                                            .Cep = cPfjDarfGps.Cep,
                                                            .Telefone = cPfjDarfGps.Telefone,
                                                            .Apuracao = FData(DvwPesquisa("Apuracao", RecolhimentoDvr.Index).Value, True),
                                                            .Competencia = FData(DvwPesquisa("Competencia", RecolhimentoDvr.Index).Value, True),
                                                            .Vencimento = FData(DvwPesquisa("Vencimento", RecolhimentoDvr.Index).Value, True),
                                                            .NumeroReferencia = FTexto(DvwPesquisa("NumeroReferencia", RecolhimentoDvr.Index).Value, 0),
                                                            .PercentualSimples = 0,
                                                            .VrReceita = 0,
                                                            .VrResiduo = 0,
                                                            .VrPrincipal = Fdecimal(DvwPesquisa("VrPrincipal", RecolhimentoDvr.Index).Value),
                                                            .VrEncargos = Fdecimal(DvwPesquisa("VrEncargos", RecolhimentoDvr.Index).Value),
                                                            .VrOutros = Fdecimal(DvwPesquisa("VrOutros", RecolhimentoDvr.Index).Value),
                                                            .VrMulta = Fdecimal(DvwPesquisa("VrMulta", RecolhimentoDvr.Index).Value),
                                                            .VrJuros = Fdecimal(DvwPesquisa("VrJuros", RecolhimentoDvr.Index).Value),
                                                            .VrTotal = Fdecimal(DvwPesquisa("VrTotal", RecolhimentoDvr.Index).Value),
                                                            .Situacao = 1,
                                                            .AlteradoPor = wpLogin
                                                    }
                    ' One statement covers both records. The array has 46 items, {0} to {45}: a
                    ' line break, 13 LDP values, then 32 GTR values ending with the login. Their
                    ' order must match the placeholders in wInsertLdpGtr, so adding a field means
                    ' changing both.
                    wInsert = String.Format(wInsertLdpGtr, New Object() {vbCrLf,
                                                                                                FSqlData(cLdpNovo.Data, ","),
                                                                                                FSqlNumeric(cLdpNovo.Valor, ",", True),
                                                                                                FSqlNumeric(cLdpNovo.Historico, ",", True),
                                                                                                FSqlStr(cLdpNovo.Descricao, True, ","),
                                                                                                FSqlNumeric(cLdpNovo.CtaConta, ",", True),
                                                                                                FSqlStr(wpLogin, True, ","),
                                                                                                FSqlStr(wpLogin, True, ","),
                                                                                                FSqlStr(wpLogin, True, ","),
                                                                                                FSqlData(cLdpNovo.Pagamento, ","),
                                                                                                FSqlNumeric(cLdpNovo.Situacao, ",", True),
                                                                                                FSqlNumeric(cLdpNovo.Empresa, ",", True),
                                                                                                FSqlNumeric(cLdpNovo.Cadastro, ",", True),
                                                                                                FSqlNumeric(cLdpNovo.TipoPix, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.CadastroTomador, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.ContaId, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.FormaPagamento, ",", True),
                                                                                                FSqlStr(cGtrNovo.TipoDeGuia, True, ","),
                                                                                                FSqlNumeric(cGtrNovo.CodigoReceita, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.Historico, ",", True),
                                                                                                FSqlStr(cGtrNovo.Nome, True, ","),
                                                                                                FSqlNumeric(cGtrNovo.Pessoa, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.CpfCnpj, ",", True),
                                                                                                FSqlStr(cGtrNovo.Endereco, True, ","),
                                                                                                FSqlNumeric(cGtrNovo.Numero, ",", True),
                                                                                                FSqlStr(cGtrNovo.Complemento, True, ","),
                                                                                                FSqlStr(cGtrNovo.Bairro, True, ","),
                                                                                                FSqlStr(cGtrNovo.Cidade, True, ","),
                                                                                                FSqlStr(cGtrNovo.Estado, True, ","),
                                                                                                FSqlStr(cGtrNovo.Cep, True, ","),
                                                                                                FSqlStr(cGtrNovo.Telefone, True, ","),
                                                                                                FSqlData(cGtrNovo.Apuracao, ","),
                                                                                                FSqlData(cGtrNovo.Competencia, ","),
                                                                                                FSqlData(cGtrNovo.Vencimento, ","),
                                                                                                FSqlStr(cGtrNovo.NumeroReferencia, True, ","),
                                                                                                FSqlNumeric(cGtrNovo.PercentualSimples, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrReceita, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrResiduo, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrPrincipal, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrEncargos, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrOutros, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrMulta, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrJuros, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.VrTotal, ",", True),
                                                                                                FSqlNumeric(cGtrNovo.Situacao, ",", True),
                                                                                                FSqlStr(wpLogin, True, ",")
                                                                                            }
                                                                                            )
                    ' The scalar result is read as the new guide id, and a positive value means
                    ' the insert succeeded.
                    cGtrNovo.GuiaId = FInteiro(FSqlExecuteScalar(wInsert))
                    ' On success the row gets its GuiaID and "1-ok", so a later run treats it as
                    ' already recorded. On failure Erro starts with "2-", so a later run counts it
                    ' as an error instead of inserting it again.
                    If cGtrNovo.GuiaId > 0 Then
                        DvwPesquisa("GuiaID", RecolhimentoDvr.Index).Value = cGtrNovo.GuiaId
                        DvwPesquisa("Erro", RecolhimentoDvr.Index).Value = "1-ok"
                        FDvwCellStyle(DvwPesquisa, RecolhimentoDvr.Index, DvwCellLightGreen)
                        wContGravados = wContGravados + 1
                    Else
                        DvwPesquisa("Erro", RecolhimentoDvr.Index).Value = "2-Erro (lançamento não gravado)"
                        FDvwCellStyle(DvwPesquisa, RecolhimentoDvr.Index, DvwCellYellow)
                        wContComErro = wContComErro + 1
                    End If
                End If
            Next
            ' Clearing the selection means a new run needs the rows to be selected again.
            DvwPesquisa.ClearSelection()
            ' The green summary appears only when every processed row was recorded. For example,
            ' three selected rows with two recorded and one already holding a GuiaID give "2 grav
            ' | 1 desc | 0 c/erro" plus a warning box.
            If wContGravados > 0 And wContDesconsiderados = 0 And wContComErro = 0 Then
                FTxtTextoCor(TotalTxt, String.Format("{0} DARF/GPS gravado(s)", wContGravados), Color.LightGreen, True)
            Else
                FTxtTextoCor(TotalTxt, String.Format("{0} grav | {1} desc | {2} c/erro", wContGravados, wContDesconsiderados, wContComErro), Color.Yellow, True)
                FMsg(String.Format("{0} gravado(s){1}{2} desconsiderado(s){3}{4} com erro", wContGravados, vbCrLf, wContDesconsiderados, vbCrLf, wContComErro), MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' Rows recorded before an exception keep their GuiaID and "1-ok" marks in the grid.
            FErro(ex, Me, "")
        End Try
        FFrmDefault(Me, False)
    End Sub
    Private Sub SaldoBtn_Click(sender As Object, e As EventArgs) Handles SaldoBtn.Click
        Saldo()
    End Sub
    ''' <summary>
    ''' Sets the date range shared by Saldo and Extrato. It changes the pickers only while they are
    ''' hidden or inconsistent, so a range the user picks later is kept.
    ''' </summary>
    Private Sub PeriodoSaldoExtrato()
        ' On first use the end date becomes tomorrow. If tomorrow is not a working day according
        ' to FDiaUtil and aFeriadosFixos, it moves forward one day at a time until it is.
        If Not AtePkr.Visible Then
            AtePkr.Value = Now.Date.AddDays(1)
            While Not FDiaUtil(AtePkr.Value.Date, aFeriadosFixos)
                AtePkr.Value = AtePkr.Value.Date.AddDays(1)
            End While
        End If
        ' The start date is reset to the first day of the end date's month. For example, an end
        ' date on day 17 adds -17 + 1 = -16 days and lands on day 1.
        If Not DePkr.Visible Or DePkr.Value.Date > AtePkr.Value.Date Then
            DePkr.Value = AtePkr.Value.Date.AddDays(-AtePkr.Value.Day + 1)
        End If
        ' Once both pickers are visible, later calls keep the user's choices unless the start date
        ' is after the end date.
        DePkr.Visible = True
        AtePkr.Visible = True
    End Sub
    ''' <summary>
    ''' With ContaIdTxt empty, lists the balances of the accounts at the end date in DvwPesquisa.
    ''' With an account, lists in DvwAplicacoes the rows of aAplicacoes for that account, optionally
    ''' filtered by the reference cadastro.
    ''' </summary>
    Private Sub Saldo()
        Try
            ' The CFJ is built before the branch, even when ContaIdTxt is empty.
            cCfjDebito = New CFJ(FInteiro(ContaIdTxt.Text), True)
            ' DvwAplicacoes gets a fixed position and size each time.
            DvwAplicacoes.Location = New Point(270, 31)
            DvwAplicacoes.Size = New Size(355, 316)
            PeriodoSaldoExtrato()
            If ContaIdTxt.Text = "" Then
                ' aSaldoContas(0) takes only a line break and the end date. Index 4 holds the
                ' title, and aImpressaoDvw is pointed at the same array, as Extrato does.
                aSaldoContas(1) = String.Format(aSaldoContas(0), vbCrLf, FSqlData(AtePkr.Value.Date, ""))
                aSaldoContas(4) = String.Format("Saldo das contas em {0}", AtePkr.Value.Date.ToShortDateString)
                aImpressaoDvw = aSaldoContas
                ' Only the first row's "disponível" value is tested for a negative balance, and
                ' only when the fill succeeded.
                If FDvwFill(Me, DvwPesquisa, aSaldoContas) Then If DvwPesquisa("disponível", 0).Value < 0.0 Then FMsg("Atenção: verifique conta com saldo devedor", MessageBoxIcon.Warning)
                If DvwPesquisa.Visible Then DvwOutros.Visible = False
            Else
                ' On the account path an invalid textbox or an account that cannot be read stops
                ' the method, and an unread account is highlighted in yellow.
                If Not FTxtCorretos({ContaIdTxt}, True) Then Exit Sub
                If cCfjDebito.StatusLeitura = 0 Then FTxtTextoCor(ContaIdTxt, ContaIdTxt.Text, Color.Yellow, True)
                If cCfjDebito.StatusLeitura = 0 Then Exit Sub
                ContaIdNomeTxt.Text = String.Format("{0}·{1}", cCfjDebito.Nome, cCfjDebito.ContaId)
                ' The reference cadastro is optional: it is validated and required to exist only
                ' when filled. When it is empty, the PFJ built from it is still passed to the
                ' query below.
                If Not CadastroRefTxt.Text = "" Then If Not FTxtCorretos({CadastroRefTxt}, True) Then Exit Sub
                cPfjDebito = New PFJ(FInteiro(CadastroRefTxt.Text))
                If Not CadastroRefTxt.Text = "" And cPfjDebito.StatusLeitura = 0 Then FTxtTextoCor(CadastroRefTxt, CadastroRefTxt.Text, Color.Yellow, True)
                If Not CadastroRefTxt.Text = "" And cPfjDebito.StatusLeitura = 0 Then Exit Sub
                ' The cadastro's name is shown only when it was read successfully.
                If cPfjDebito.StatusLeitura = 1 Then CadastroRefNomeTxt.Text = String.Format("{0}·{1}", cPfjDebito.Nome, cPfjDebito.Cadastro)
                ' aAplicacoes(0) takes a line break, the account id, the cadastro and the end
                ' date.
                aAplicacoes(1) = String.Format(aAplicacoes(0), New Object() {vbCrLf,
                                                                                        FSqlNumeric(cCfjDebito.ContaId, ",", True),
                                                                                        FSqlNumeric(cPfjDebito.Cadastro, ",", True),
                                                                                        FSqlData(AtePkr.Value.Date, ",")
                                                                                    })
                FDvwFill(Me, DvwAplicacoes, aAplicacoes)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clicks on the row header give a negative column index and are ignored; a click on the
    ''' "fechar" column hides the grid.
    ''' </summary>
    Private Sub DvwAplicacoes_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwAplicacoes.CellClick
        If e.ColumnIndex < 0 Then Exit Sub
        If DvwAplicacoes.Columns(e.ColumnIndex).Name = "fechar" Then DvwAplicacoes.Visible = False
    End Sub
    Private Sub ExtratoBtn_Click(sender As Object, e As EventArgs) Handles ExtratoBtn.Click
        Extrato(True)
    End Sub
    ''' <summary>
    ''' Lists in DvwPesquisa the statement of the account in ContaIdTxt for the period of the date
    ''' pickers (and the company of EmpresaCbx when one is chosen), with the running balance. The
    ''' grid's Tag starts with "Extrato", which DvwPesquisa_CellClick reads. With wComMensagem an
    ''' empty statement is reported.
    ''' </summary>
    Private Sub Extrato(ByVal wComMensagem As Boolean)
        ' The three decimals start at zero, so without an opening "B" row the running balance
        ' starts from 0.
        Dim wSaldo, wDebitos, wCreditos As Decimal
        Try
            If Not FTxtCorretos({ContaIdTxt}, True) Then Exit Sub
            cCfjDebito = New CFJ(FInteiro(ContaIdTxt.Text), True)
            ' An account that cannot be read is highlighted and the method leaves before the date
            ' range is touched.
            If cCfjDebito.StatusLeitura = 0 Then FTxtTextoCor(ContaIdTxt, ContaIdTxt.Text, Color.Yellow, True) : Exit Sub
            ContaIdNomeTxt.Text = String.Format("{0}·{1}", cCfjDebito.Nome, cCfjDebito.ContaId)
            PeriodoSaldoExtrato()
            ' The period and the company filter are kept in form-level fields after the query is
            ' built.
            wExtratoDe = DePkr.Value.Date
            wExtratoAte = AtePkr.Value.Date
            ' Index 0 of EmpresaCbx means no company and gives 0. Otherwise Val reads the leading
            ' number of the item text, so an item "12 - name" gives 12.
            wEmpresaPesquisada = If(EmpresaCbx.SelectedIndex > 0, CUInt(Val(EmpresaCbx.SelectedItem)), 0UI)
            ' The placeholders are, in order: a line break, the account, the company, the
            ' historico from HistoricoTxt, the start and end dates, then three historico values
            ' and three group ids held in form fields.
            aExtrato(1) = String.Format(aExtrato(0), vbCrLf, FSqlNumeric(cCfjDebito.ContaId, ",", True), FSqlNumeric(wEmpresaPesquisada, ",", True),
                                        FSqlNumeric(FInteiro(HistoricoTxt.Text), ",", True), FSqlData(wExtratoDe, ","), FSqlData(wExtratoAte, ","),
                                        FSqlNumeric(wHistoricoCld, ",", True), FSqlNumeric(wHistoricoMtr, ",", True), FSqlNumeric(wHistoricoPfj, ",", True),
                                        FSqlNumeric(wGrupoIdCld, ",", True), FSqlNumeric(wGrupoIdMtr, ",", True), FSqlNumeric(wGrupoIdPfj, ",", True))
            ' Index 3 holds the message for an empty result, and passing False leaves it empty to
            ' suppress that message.
            aExtrato(3) = If(wComMensagem, "Nenhum lançamento encontrado", "")
            aExtrato(4) = $"Extrato {cCfjDebito.Nome} de {wExtratoDe.ToShortDateString} a {wExtratoAte.ToShortDateString}"
            aImpressaoDvw = aExtrato
            ' When the fill fails there are no rows, so the balance loop is skipped.
            If Not FDvwFill(Me, DvwPesquisa, aExtrato) Then Exit Sub
            DvwOutros.Visible = False
            ' The opening row ("B") carries the balance before the period; each entry adds its
            ' debit and takes its credit; the "Total" row closes with the sums and the final balance.
            For Each Row As DataGridViewRow In DvwPesquisa.Rows
                ' Worked example: an opening balance of 100, then an entry with a debit of 30
                ' gives 130, then one with a credit of 50 gives 80. The Total row then shows
                ' debits 30, credits 50 and balance 80.
                If FTexto(Row.Cells("alt").Value, 0) = "B" Then
                    wSaldo = Fdecimal(Row.Cells("saldo").Value)
                ElseIf FTexto(Row.Cells("descrição").Value, 0) = "Total" Then
                    Row.Cells("débito").Value = wDebitos
                    Row.Cells("crédito").Value = wCreditos
                    Row.Cells("saldo").Value = wSaldo
                ElseIf Not IsDBNull(Row.Cells("data").Value) Then
                    wDebitos += Fdecimal(Row.Cells("débito").Value)
                    wCreditos += Fdecimal(Row.Cells("crédito").Value)
                    wSaldo += Fdecimal(Row.Cells("débito").Value) - Fdecimal(Row.Cells("crédito").Value)
                    Row.Cells("saldo").Value = wSaldo
                End If
            Next
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
End Class
