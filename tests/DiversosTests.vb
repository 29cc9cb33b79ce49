Imports System.IO

''' <summary>Menus T07-T12 (Repasse ... Suporte), each screen opened as its menu item opens it.</summary>
<Collection("Programa")>
Public Class DiversosTests

    ''' <summary>
    ''' Looked up once for the class, and Nothing when the MessageBox assembly has no MessageBoxForm
    ''' nested type or that type has no msgbox_text field. In that case the timer in FMensagens
    ''' reads no texts, and only the list returned by ProgramaFixture.FResponder fills the result.
    ''' </summary>
    Private Shared ReadOnly wCampoTexto As Reflection.FieldInfo = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")?.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>Runs wAcao answering every message box with its default button and a file dialog with wArquivo; returns the messages (Mono's MessageBox draws its text).</summary>
    Private Shared Function FMensagens(wAcao As Action, Optional wArquivo As String = Nothing) As List(Of String)
        ' Texts are kept in the order they are first seen. A box stays open across several ticks,
        ' so the same text would otherwise be added once per tick.
        Dim lTextos As New List(Of String)
        ' This is a Windows Forms timer, so its Tick runs on the UI thread. Ticks keep arriving
        ' while a modal box or file dialog runs its own message loop inside wAcao, and every 100
        ' ms the open dialogs are polled.
        Dim wTimer As New Timer With {.Interval = 100}
        AddHandler wTimer.Tick, Sub()
            ' Only modal forms that FDialogoDeArquivoPronto accepts are handled. ToList takes a
            ' snapshot because clicking a dialog's accept button closes it and changes
            ' Application.OpenForms during the loop.
            For Each wForm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso ProgramaFixture.FDialogoDeArquivoPronto(f)).ToList
                ' A message box is recognised by being an instance of the type that declares
                ' msgbox_text. This branch only reads its text and does not close the box.
                If wCampoTexto IsNot Nothing AndAlso wCampoTexto.DeclaringType.IsInstanceOfType(wForm) Then
                    ' Because of the Contains check, two different boxes with identical text are
                    ' also recorded once.
                    If Not lTextos.Contains(CStr(wCampoTexto.GetValue(wForm))) Then lTextos.Add(CStr(wCampoTexto.GetValue(wForm)))
                ElseIf wArquivo IsNot Nothing Then ' Mono's file dialog: the file name is its editable ComboBox
                    ' The type must match ComboBox exactly, so combo boxes of derived types are
                    ' skipped. If no such combo exists, nothing is typed and the dialog stays
                    ' open.
                    Dim wCbx = ProgramaFixture.FControles(wForm).OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                    ' The file name is typed, then the dialog's AcceptButton is clicked. If the
                    ' form has no AcceptButton, the ?. makes the click a no-op.
                    If wCbx IsNot Nothing Then wCbx.Text = wArquivo : wForm.AcceptButton?.PerformClick()
                End If
            Next
        End Sub
        ' The messages FResponder returns are appended after those the timer collected, so the
        ' timer's texts come first in the result.
        lTextos.AddRange(ProgramaFixture.FResponder(Sub()
            ' The timer starts inside the action handed to FResponder, so polling covers only the
            ' time wAcao runs.
            wTimer.Start()
            Try
                wAcao()
            Finally
                ' The timer is stopped in Finally even when wAcao throws, so it does not keep
                ' acting on forms that later code opens.
                wTimer.Stop()
            End Try
        End Sub))
        Return lTextos
    End Function

    ''' <summary>
    ''' Opens a screen by its menu item name and casts it to T. CType throws if the menu item opens
    ''' a form of another type.
    ''' </summary>
    Private Shared Function FAbrir(Of T As Form)(wTsm As String) As T
        Dim wFrm As Form = Nothing
        ' Messages shown while the screen loads are collected, so they can explain an opening
        ' failure.
        Dim lMsg = FMensagens(Sub() wFrm = ProgramaFixture.FAbrir(wTsm))
        ' A screen that was disposed during opening fails here, with the messages it showed as the
        ' assertion text.
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Return CType(wFrm, T)
    End Function

    ' ---- T07 Repasse / Geração (FRMPGPI1) ----

    <Fact>
    Public Sub FRMPGPI1_NovoRepasseGravaORepasseMarcaAsFaturasEImprimeOsRecibos()
        ' An invoice paid in February 2001 with one ride of 250,00 of a driver, deposited in an RD.
        Dim wMatricula = FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj, MtrInss) values ('Motorista Repasse', 712, 11122233396, 1234567) select scope_identity()"))
        ' The same batch returns scope_identity(), giving the new RD key that the ride's
        ' CrfDeposito refers to.
        Dim wRd = FInteiro(ProgramaFixture.FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa) values (1, '2001-02-01', @p0, 712, 2, 1) select scope_identity()", wMatricula))
        ' The invoice holds one boleto and 250.00 of rides. Its number 912001 is repeated as
        ' DbtDocumento and CrfFatura below, which ties the three rows together.
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrCorridas) values (1, 912001, 1, 1, 250.00)")
        ' The debit is paid on 2001-02-15, which falls inside the reception window checked further
        ' down.
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtPagamento, DbtVrDebito) values (1, 1, 912001, 2, '2001-02-15', 250.00)")
        ' The ride links invoice 912001, the RD in wRd and the driver as CrfUnidade. It is the
        ' unit that test two leaves out to get a refusal.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfFatura, CrfVrCorrida, CrfUnidade, CrfPrefixo, CrfContrato, CrfData, CrfInicio) values (1, 1, 912001, @p0, 5, 912001, 250.00, @p1, 712, 1, '2001-01-20', '08:30')", wRd, wMatricula)
        ' Receipts left by earlier runs for the same repasse date are deleted, so the Single below
        ' sees only this run's file.
        For Each wVelho In Directory.GetFiles(wpPastaDocumentos, "Repasse 2001.03.10*.html") : File.Delete(wVelho) : Next
        Dim wFrm = FAbrir(Of FRMPGPI1)("TSMPGPI1")
        Try
            Dim lMsg = FMensagens(Sub()
                                      ' Mono's SelectAll selects rows only in FullRowSelect (Windows' RowHeaderSelect: cells only)
                                      wFrm.DvwFaturas.SelectionMode = DataGridViewSelectionMode.FullRowSelect : wFrm.DvwResumo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                      ' Everything from the check box to Pesquisar runs inside
                                      ' FMensagens, so each box the generation raises is answered
                                      ' and its text is kept for the assertions.
                                      wFrm.NovoRepasseChk.Checked = True
                                      wFrm.RepassePkr.Value = #3/10/2001#
                                      ' The filters ask for exactly one invoice totalling 250,00,
                                      ' written with a comma as the decimal separator, matching
                                      ' the invoice inserted above.
                                      wFrm.QtFaturasTxt.Text = "1"
                                      wFrm.VrFaturasTxt.Text = "250,00"
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            ' The received-until date is derived from the repasse date: 10/03/2001 gives
            ' 28/02/2001, the last day of February in a non-leap year.
            Assert.True(#2/28/2001# = wFrm.RecebimentoAtePkr.Value.Date, String.Join(" / ", lMsg))
            ' The first 33 characters hold three dates of 10 characters, each followed by a '|'.
            ' That is 3 × 11 = 33, covering the repasse date, 01/02/2001 and 28/02/2001.
            ' FTexto(...) & "" turns a missing row into an empty string, so the assertion fails
            ' instead of throwing.
            Assert.Equal("10/03/2001|01/02/2001|28/02/2001|", Left(FTexto(ProgramaFixture.FEscalar("select OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMPGPI1-repasse 2001-03-10'"), 0) & "", 33))
            ' The mark written on the invoice reads as 2001, 03 and a trailing 1 for repasse date
            ' 10/03/2001. Test two expects 2001051 for 10/05/2001.
            Assert.Equal(2001031, FInteiro(ProgramaFixture.FEscalar("select FtrRepasse from TB_FTR where FtrFatura=912001")))
            ' Single fails on zero or several receipts, which is why the older ones are deleted
            ' first.
            Dim wRecibo = Directory.GetFiles(wpPastaDocumentos, "Repasse 2001.03.10*.html").Single
            ' The receipt shows the driver's prefix followed by the driver's name.
            Assert.Contains("712 Motorista Repasse", File.ReadAllText(wRecibo))
        Finally
            ' The screen is closed in Finally, so a failed assertion does not leave it open for
            ' the next test.
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>A new repasse refused for a ride without a unit leaves no repasse behind: once the ride has its unit, the same repasse is made.</summary>
    <Fact>
    Public Sub FRMPGPI1_RepasseRecusadoPorCorridaSemUnidadePodeSerRefeito()
        ' This driver gets prefix 716. The ride below omits CrfUnidade, which is what makes the
        ' first generation refuse.
        Dim wMatricula = FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj, MtrInss) values ('Motorista Sem Unidade', 716, 11122233396, 1234567) select scope_identity()"))
        Dim wRd = FInteiro(ProgramaFixture.FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa) values (1, '2001-04-01', @p0, 716, 2, 1) select scope_identity()", wMatricula))
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrCorridas) values (1, 912002, 1, 1, 90.00)")
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtPagamento, DbtVrDebito) values (1, 1, 912002, 2, '2001-04-15', 90.00)")
        ' Unlike test one, the column list has no CrfUnidade, so the ride is inserted without a
        ' unit.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfFatura, CrfVrCorrida, CrfPrefixo, CrfContrato, CrfData, CrfInicio) values (1, 1, 912002, @p0, 5, 912002, 90.00, 716, 1, '2001-03-20', '08:30')", wRd)
        Dim wFrm = FAbrir(Of FRMPGPI1)("TSMPGPI1")
        ' One action serves both attempts, so the retry repeats the refused generation step by
        ' step.
        Dim SGerar As Action = Sub()
                                   wFrm.DvwFaturas.SelectionMode = DataGridViewSelectionMode.FullRowSelect : wFrm.DvwResumo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                   wFrm.NovoRepasseChk.Checked = True
                                   ' 10/05/2001 is chosen so this test's repasse key differs from
                                   ' test one's 2001-03-10.
                                   wFrm.RepassePkr.Value = #5/10/2001#
                                   wFrm.QtFaturasTxt.Text = "1" : wFrm.VrFaturasTxt.Text = "90,00"
                                   wFrm.PesquisarBtn.PerformClick()
                               End Sub
        Try
            ' First attempt, made while the ride still has no unit.
            Dim lMsg = FMensagens(SGerar)
            ' The refusal is found by a substring of one of the collected messages.
            Assert.True(lMsg.Any(Function(m) m.Contains("corridas com prefixos inexistentes")), String.Join(" / ", lMsg))
            ' The ride gets the driver's matrícula as its unit, the same link test one inserts
            ' directly.
            ProgramaFixture.FEscalar("update TB_CRF set CrfUnidade=@p0 where CrfFatura=912002", wMatricula)
            ' The same generation runs again. The refused attempt must not have left the repasse
            ' behind, or this one could not mark the invoice.
            lMsg = FMensagens(SGerar)
            ' 2001051 follows the same pattern as test one, for repasse date 10/05/2001.
            Assert.True(2001051 = FInteiro(ProgramaFixture.FEscalar("select FtrRepasse from TB_FTR where FtrFatura=912002")), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ' The repasse record for 2001-05-10 is removed, so a rerun does not find a repasse
            ' already made for that date.
            ProgramaFixture.FEscalar("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMPGPI1-repasse 2001-05-10'")
        End Try
    End Sub

    ' ---- T07 Repasse / Fechamento (FRMPGPI3) ----

    <Fact>
    Public Sub FRMPGPI3_PesquisaOMesEExportaOsLancamentosParaAContabilidade()
        ' January 2001 of company 1 (export code 77): one ride of 300,00 of a driver with NIT and ID folha 913, and the year's IR table.
        ProgramaFixture.FEscalar("insert TB_TVR (TvrTipoDeValor, TvrData, TvrVrFaixaDe, TvrPcFaixa, TvrValor) values ('IRRF faixa', '2001-01-01', 0, 0, 0)")
        ' Company 1's export code is 77. It shows up as FP_77 in the file name and as 0000077 at
        ' the start of the exported record.
        ProgramaFixture.FEscalar("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('DIVERSOS', 'FRMPGPI3-Código da empresa 1 para exportação', sysdatetime(), 'Demo', '77')")
        Dim wMatricula = FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj, MtrInss, MtrSituacao, MtrNascimento) values ('Motorista Fechamento', 714, 11122233396, 7654321, 1, '1970-01-01') select scope_identity()"))
        ' The key is built by interpolation with the new matrícula and passed as @p0. Its value
        ' 913 becomes the ID folha written in the record.
        ProgramaFixture.FEscalar("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_MTR', @p0, sysdatetime(), 'Demo', '913')", $"IdFolha Matricula {wMatricula} Empresa 1")
        ' The deposit falls in January 2001, the month the screen searches below.
        Dim wRd = FInteiro(ProgramaFixture.FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa) values (1, '2001-01-12', @p0, 714, 2, 1) select scope_identity()", wMatricula))
        ' The ride has no invoice (CrfFatura is left out) and is worth 300.00, the gross amount
        ' expected in the grid.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfVrCorrida, CrfUnidade, CrfPrefixo, CrfContrato, CrfData) values (1, 1, 913001, @p0, 5, 300.00, @p1, 714, 1, '2001-01-10')", wRd, wMatricula)
        ' aEmpresa is a shared array. Its first item is saved here and written back in Finally, so
        ' a change the screen makes to it does not carry over to other tests.
        Dim wEmpresa0 = aEmpresa(0)
        Dim wFrm = FAbrir(Of FRMPGPI3)("TSMPGPI3")
        Try
            Dim lMsg = FMensagens(Sub()
                                      ' Index 1 is company 1, the item after the list's first
                                      ' entry.
                                      wFrm.EmpresaCbx.SelectedIndex = 1
                                      ' Any day of January 2001 selects the month being closed.
                                      ' Here 15/01/2001 leads to the 012001 and 200101 values
                                      ' below.
                                      wFrm.RepassePkr.Value = #1/15/2001#
                                      wFrm.DvwRepasse.SelectionMode = DataGridViewSelectionMode.FullRowSelect ' see FRMPGPI1's test
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            ' Single fails if the driver has no row or more than one row.
            Dim wLinha = wFrm.DvwRepasse.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("matr").Value) = wMatricula)
            Assert.Equal(300D, Fdecimal(wLinha.Cells("bruto").Value))
            ' Export is checked after the search, with the search's messages as the failure text.
            Assert.True(wFrm.ExportarLancamentosBtn.Enabled, String.Join(" / ", lMsg))
            FMensagens(Sub() wFrm.ExportarLancamentosBtn.PerformClick())
            ' The file name combines export code 77 with month and year 01/2001 as 012001. Single
            ' requires exactly one record.
            Dim wRegistro = File.ReadAllLines(Path.Combine(wpPastaDocumentos, "FP_77_012001.TXT")).Single
            ' The record starts with 77 padded to 7 digits, 913 padded to 10 digits, the period
            ' 200101, and then the description text.
            Assert.StartsWith("0000077" & "0000000913" & "200101" & "TRANSPORTE DE PASSAGEIROS", wRegistro)
            ' After the export, company 1's last exported entry for 200101 is recorded as "1".
            Assert.Equal("1", FOcrSelect("FRMPGPI3-último lançamento exportado empresa 1 200101"))
        Finally
            ProgramaFixture.SFechar(wFrm)
            aEmpresa(0) = wEmpresa0
        End Try
    End Sub

    ''' <summary>Company 1 has exported its drivers up to ID folha 5 and company 2 none: after switching to company 2, its export starts from the first ID.</summary>
    <Fact>
    Public Sub FRMPGPI3_EmpresaSemUltimoExportadoExportaDesdeOPrimeiroId()
        ' The driver exists only to be exported for company 2.
        Dim wMatricula = FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj, MtrInss) values ('Motorista Empresa 2', 715, 11122233396, 7654321) select scope_identity()"))
        ' This driver's ID folha for company 2 is 3, which is below company 1's last exported 5.
        ProgramaFixture.FEscalar("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_MTR', @p0, sysdatetime(), 'Demo', '3')", $"IdFolha Matricula {wMatricula} Empresa 2")
        ' Each Configurar result is kept in aAntes and written back in Finally.
        Dim aAntes = {ProgramaFixture.Configurar("FRMPGPI3-último motorista exportado empresa 1", "5"), ProgramaFixture.Configurar("FRMPGPI3-Código da empresa 2 para exportação", "78")}
        ' Append and ToArray build a new array, so the saved reference still holds the original
        ' list for the restore.
        Dim aEmpresa0 = aEmpresa
        ' A second company is added, so index 2 of the combo selects company 2.
        aEmpresa = aEmpresa.Append("2-Outra").ToArray
        Dim wFrm = FAbrir(Of FRMPGPI3)("TSMPGPI3")
        Try
            ' Company 1 is selected first, so the screen loads its last exported value of 5 before
            ' the switch.
            FMensagens(Sub() wFrm.EmpresaCbx.SelectedIndex = 1)
            ' Company 2 is selected after Sair is clicked, in the order this case reproduces.
            ProgramaFixture.SClicar(wFrm.SairBtn) : wFrm.EmpresaCbx.SelectedIndex = 2
            ' The confirmation is answered with Yes, so the export of drivers goes ahead.
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExportarMotoristasBtn), "", DialogResult.Yes)
            ' If 5 carried over from company 1, driver 3 would be skipped. Recording "3" shows
            ' company 2's export started from its first ID.
            Assert.True("3" = FOcrSelect("FRMPGPI3-último motorista exportado empresa 2"), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
            aEmpresa = aEmpresa0
            ProgramaFixture.Configurar("FRMPGPI3-último motorista exportado empresa 1", aAntes(0))
            ProgramaFixture.Configurar("FRMPGPI3-Código da empresa 2 para exportação", aAntes(1))
            ' Company 2's last exported value did not exist before the test, so it is cleared
            ' rather than restored.
            ProgramaFixture.Configurar("FRMPGPI3-último motorista exportado empresa 2", "")
        End Try
    End Sub

    ''' <summary>
    ''' This test only checks that the screen opens and shows its title.
    ''' </summary>
    <Fact>
    Public Sub FRMPGPI2_AbreComOTitulo()
        Dim wFrm = FAbrir(Of FRMPGPI2)("TSMPGPI2")
        Assert.Equal("FRMPGPI2 - Apuração", wFrm.Text)
        ProgramaFixture.SFechar(wFrm)
    End Sub

    ' ---- T07 Classificar lançamentos (FRMLDPI4): its jobs begin at the licence check; the company's closings come before ----

    <Fact>
    Public Sub FRMLDPI4_EmpresaTrazSeusFechamentosEOFechamentoSeuPeriodo()
        ' The company is stored as a cadastro. Its PfjDiversos value appears in the combo item as
        ' "[TA] 5,00".
        ProgramaFixture.FEscalar("insert TB_PFJ (PfjCadastro, PfjNome, PfjDiversos, PfjSituacao) values (912004, 'Obra Classificar', '|C|TA|5,00|', 1)")
        ' Two entries of the same closing number 1, dated 05/03 and 28/03, give the closing period
        ' that the date pickers must show.
        For Each wData In {"2001-03-05", "2001-03-28"}
            ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa, LdpNrFechamento) values (0, @p0, 10.00, 1, 7, 912004, 1)", wData)
        Next
        Dim wFrm = FAbrir(Of FRMLDPI4)("TSMLDPI4")
        Try
            ' The item is picked by its displayed text, which has to match exactly.
            FMensagens(Sub() wFrm.EmpresasCbx.SelectedItem = "912004-Obra Classificar [TA] 5,00")
            ' Both entries share closing 1, and it appears once in the list.
            Assert.Equal({1}, wFrm.NrFechamentoCbx.Items.Cast(Of Integer).ToArray)
            ' The closing date lands on 30/04/2001, while the closing's entries span 05/03 to
            ' 28/03.
            Assert.True(#4/30/2001# = wFrm.FecharPkr.Value.Date, wFrm.FecharPkr.Value.ToString)
            ' The period runs from the closing's earliest entry to its latest.
            Assert.True(#3/5/2001# = wFrm.DataDePkr.Value.Date AndAlso #3/28/2001# = wFrm.DataAtePkr.Value.Date, $"{wFrm.DataDePkr.Value} {wFrm.DataAtePkr.Value}")
            Assert.True(wFrm.ClassificadosRdb.Checked)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- T07 Grupos e sub-grupos (FRMGRPI1) ----

    <Fact>
    Public Sub FRMGRPI1_GravaUmGrupoNovoEAlteraOMesmoId()
        Dim wFrm = FAbrir(Of FRMGRPI1)("TSMGRPI1")
        Try
            FMensagens(Sub()
                           ' The first row saved has a type but no group or sub-group, so it
                           ' becomes the type's own row, id 912000.
                           wFrm.NovoBtn.PerformClick()
                           wFrm.GrupoIdTxt.Text = "912000" : wFrm.TipoTxt.Text = "9" : wFrm.NomeTxt.Text = "Tipo teste" : wFrm.SituacaoTxt.Text = "1"
                           wFrm.GravarBtn.PerformClick()
                           wFrm.NovoBtn.PerformClick()
                           ' The second row, id 912001, is a sub-group under type 9 with group 1
                           ' and sub-group 2.
                           wFrm.GrupoIdTxt.Text = "912001" : wFrm.TipoTxt.Text = "9" : wFrm.GrupoTxt.Text = "1" : wFrm.SubGrupoTxt.Text = "2" : wFrm.NomeTxt.Text = "Sub-grupo teste" : wFrm.SituacaoTxt.Text = "1"
                           wFrm.GravarBtn.PerformClick()
                       End Sub)
            ' GrpAlteradoPor records the logged-in user, Demo.
            Assert.Equal("9|1|2|Sub-grupo teste|Demo", FTexto(ProgramaFixture.FEscalar("select concat(GrpTipo,'|',GrpGrupo,'|',GrpSubGrupo,'|',GrpNome,'|',GrpAlteradoPor) from TB_GRP where GrpGrupoId=912001"), 0))
            ' The type's own row, read back from the grid and saved again, keeps no group and no sub-group (FRMLDPI1's reports join on that).
            Dim iLinha = wFrm.Dvw.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("id").Value) = 912000).Index
            FMensagens(Sub()
                           ' CurrentCell is set first, as a real click would set it before the
                           ' handler runs.
                           wFrm.Dvw.CurrentCell = wFrm.Dvw("id", iLinha)
                           ' The private click handler is called by reflection with a click on
                           ' column 0 of that row. GetMethod returns Nothing if the handler is
                           ' renamed, and Invoke then throws.
                           wFrm.GetType.GetMethod("Dvw_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm, {wFrm.Dvw, New DataGridViewCellEventArgs(0, iLinha)})
                           wFrm.NomeTxt.Text = "Tipo teste alterado"
                           wFrm.GravarBtn.PerformClick()
                       End Sub)
            ' The count is 1 only if the re-save kept the new name and left both GrpGrupo and
            ' GrpSubGrupo null.
            Assert.Equal(1, FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_GRP where GrpGrupoId=912000 and GrpNome='Tipo teste alterado' and GrpGrupo is null and GrpSubGrupo is null")))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- T11 Usuários / Incluir-alterar (FRMUSRI1) ----

    <Fact>
    Public Sub FRMUSRI1_PermissaoIncluidaEExcluidaValeParaFPermitido()
        ' Task 'USRI1 teste' of department 'U12' (the row FRMLOGIN numbers as a task), then the user's row.
        ProgramaFixture.FEscalar("delete TB_PMS where PmsTarefa='USRI1 teste'")
        ' This row belongs to login 912, so usuario12's permission can come only from the row the
        ' screen adds.
        ProgramaFixture.FEscalar("insert TB_PMS (PmsLogin, PmsTarefa, PmsDepto) values ('912', 'USRI1 teste', 'U12')")
        Dim wFrm = FAbrir(Of FRMUSRI1)("TSMUSRI1")
        Try
            FMensagens(Sub()
                           ' The task and department match the row above, and the login is new.
                           wFrm.LoginTxt.Text = "usuario12" : wFrm.TarefaTxt.Text = "USRI1 teste" : wFrm.DeptoTxt.Text = "U12"
                           wFrm.IncluirBtn.PerformClick()
                       End Sub)
            ' Permission is checked per user: usuario12 gains it and another login does not.
            Assert.True(FPermitido(JalviRenSql.Connection, "U12", "usuario12", "USRI1 teste"))
            Assert.False(FPermitido(JalviRenSql.Connection, "U12", "outro12", "USRI1 teste"))
            ' IsNewRow is excluded, so only the added permission row is counted.
            Assert.Equal(1, wFrm.Dvw.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            FMensagens(Sub()
                           ' Row 0 is the single data row counted above.
                           wFrm.Dvw.Rows(0).Selected = True
                           wFrm.ExcluirBtn.PerformClick()
                       End Sub)
            ' Once the row is deleted, FPermitido refuses usuario12 again.
            Assert.False(FPermitido(JalviRenSql.Connection, "U12", "usuario12", "USRI1 teste"))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ' Cleanup removes both the fixture's row and any the screen left, by task name.
            ProgramaFixture.FEscalar("delete TB_PMS where PmsTarefa='USRI1 teste'")
        End Try
    End Sub

    ' ---- T09 Contabilidade / Fechamento mensal (FRMCTBC1) ----

    <Fact>
    Public Sub FRMCTBC1_ListaOsMotoristasComCodigoDaFolhaDaEmpresa()
        Dim wMatricula = FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj) values ('Motorista Folha', 713, 11122233396) select scope_identity()"))
        ' The folha code 912 is stored under company 1's key for this driver and must show in the
        ' cód.folha column.
        ProgramaFixture.FEscalar("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_MTR', @p0, sysdatetime(), 'Demo', '912')", $"IdFolha Matricula {wMatricula} Empresa 1")
        Dim wEmpresa0 = aEmpresa(0)
        Dim wFrm = FAbrir(Of FRMCTBC1)("TSMCTBC1")
        Try
            ' Its "Selecione" goes into its own copy of the companies' list, not into the one the other screens share.
            Assert.Equal(wEmpresa0, aEmpresa(0))
            ' Selecting company 1 fills the drivers' grid.
            FMensagens(Sub() wFrm.EmpresaCbx.SelectedIndex = 1)
            Dim wLinha = wFrm.DvwMotoristas.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("matr").Value) = wMatricula)
            ' The grid takes the code from the TB_OCR row, not from TB_MTR.
            Assert.Equal(912, FInteiro(wLinha.Cells("cód.folha").Value))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ' aEmpresa(0) is restored even though the assertion above checks it is unchanged, so a
            ' failed check does not leave the shared list altered.
            aEmpresa(0) = wEmpresa0
        End Try
    End Sub

    ' ---- T11 Importa dados de arquivo texto para tabela SQL (FRMWENC1) ----

    <Fact>
    Public Sub FRMWENC1_ImportaOArquivoTextoNaTabela()
        Dim wArquivo = Path.Combine(wpPastaDocumentos, "wenc1-historicos.txt")
        ' Each line holds a code and a description separated by '|'.
        File.WriteAllText(wArquivo, $"9121|Importado A{vbCrLf}9122|Importado B{vbCrLf}")
        ' The .qmx file next to the text file is deleted, so the File.Exists check below shows
        ' that this run created it.
        File.Delete(wArquivo & ".qmx")
        Dim wFrm = FAbrir(Of FRMWENC1)("TSMWENC1")
        Try
            Dim lMsg = FMensagens(Sub()
                                      ' The field description names table TB_HTR and its
                                      ' HtrHistorico and HtrDescricao columns in the form the
                                      ' screen parses.
                                      wFrm.CamposTxt.Text = "TB_HTR║HtrHistorico|hist|E|I,HtrDescricao|descr|E|T║0|smallint█1|varchar(50)"
                                      wFrm.EncodingCbx.SelectedIndex = 2
                                      ' The button opens a file dialog, and FMensagens fills it
                                      ' with wArquivo through its combo box.
                                      wFrm.SelecionarArquivoBtn.PerformClick()
                                  End Sub, wArquivo)
            ' Saving is enabled only after the file has been read. A failure shows the status text
            ' and the messages.
            Assert.True(wFrm.GravarRegistrosBtn.Enabled, $"{wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
            Assert.True(File.Exists(wArquivo & ".qmx"))
            FMensagens(Sub() wFrm.GravarRegistrosBtn.PerformClick())
            ' Both lines were read and written with no errors.
            Assert.Equal("Lidos: 2 / Gravados: 2 / Erros: 0", wFrm.StatusTxt.Text)
            Assert.Equal("Importado B", FTexto(ProgramaFixture.FEscalar("select HtrDescricao from TB_HTR where HtrHistorico=9122"), 0))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMWENC1_FaixaLidaGravaTodasAsLinhasDaGrade()
        Dim wArquivo = Path.Combine(wpPastaDocumentos, "wenc1-faixa.txt")
        File.WriteAllText(wArquivo, $"9123|Faixa A{vbCrLf}9124|Faixa B{vbCrLf}9125|Faixa C{vbCrLf}")
        File.Delete(wArquivo & ".qmx")
        ' Earlier rows for codes 9123 to 9125 are deleted, so the count below reflects this run
        ' only.
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico between 9123 and 9125")
        Dim wFrm = FAbrir(Of FRMWENC1)("TSMWENC1")
        Try
            Dim lMsg = FMensagens(Sub()
                                      wFrm.CamposTxt.Text = "TB_HTR║HtrHistorico|hist|E|I,HtrDescricao|descr|E|T║0|smallint█1|varchar(50)"
                                      wFrm.EncodingCbx.SelectedIndex = 2
                                      ' Of the three lines, records 2 to 3 are the 9124 and 9125
                                      ' lines, so the grid must hold 2 rows.
                                      wFrm.RegistroDeTxt.Text = "2" : wFrm.RegistroAteTxt.Text = "3"
                                      wFrm.SelecionarArquivoBtn.PerformClick()
                                  End Sub, wArquivo)
            Assert.True(wFrm.DvwRegistros.Rows.Count = 2, $"{wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
            FMensagens(Sub() wFrm.GravarRegistrosBtn.PerformClick())
            Assert.Equal("Lidos: 2 / Gravados: 2 / Erros: 0", wFrm.StatusTxt.Text)
            ' Only codes 9124 and 9125 are counted, the two lines inside the range.
            Assert.Equal(2, FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_HTR where HtrHistorico between 9124 and 9125")))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- Importa tabelas a partir de scripts (FRMSQLI1, opened by no menu) ----

    <Fact>
    Public Sub FRMSQLI1_ProcessaOScriptAPartirDaLinhaInformada()
        Dim wScript = Path.Combine(wpPastaDocumentos, "sqli1-script.sql")
        ' The script has one insert per line, and line i inserts the key 'FRMSQLI1 linha i'.
        File.WriteAllLines(wScript, {1, 2, 3}.Select(Function(i) $"insert TB_OCR (OcrTabela, OcrChave, OcrDataHora) values ('DIVERSOS', 'FRMSQLI1 linha {i}', getdate())"))
        ProgramaFixture.FEscalar("delete TB_OCR where OcrChave like 'FRMSQLI1 linha %'")
        ' A child of the main window before Show, as AbrirForm opens screens: its Load making it one during Show breaks Mono's MDI.
        Dim wFrm As New FRMSQLI1 With {.MdiParent = SolnoLor.My.MyProject.Forms.MDIPrincipal}
        Try
            ' wArquivo:=wScript answers the script's file dialog with this path.
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      wFrm.Show()
                                                      wFrm.LinhaDeTxt.Text = "2"
                                                      ProgramaFixture.SClicar(wFrm.ScriptBtn)
                                                  End Sub, wArquivo:=wScript)
            ' The connection fields point the screen at the fixture's server and database.
            wFrm.ServidorTxt.Text = ProgramaFixture.Servidor : wFrm.DataBaseTxt.Text = ProgramaFixture.Banco : wFrm.UsuarioTxt.Text = "sa" : wFrm.SenhaTxt.Text = "demo"
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProcessarBtn)))
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_OCR where OcrChave in ('FRMSQLI1 linha 2', 'FRMSQLI1 linha 3')")) = 2, $"{wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
            Assert.Equal(0L, FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_OCR where OcrChave='FRMSQLI1 linha 1'")))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ProgramaFixture.FEscalar("delete TB_OCR where OcrChave like 'FRMSQLI1 linha %'")
        End Try
    End Sub

    ' ---- T07/T09/T10 Enviar/receber documentos (FRMDMRM1), through the FTP stand-in ----

    <Fact>
    Public Sub FRMDMRM1_EnviaODocumentoAHospedagemERecebeDeVolta()
        ' A hosting row is added only when no active one exists, so an existing one is reused.
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_HPD where HpdSituacao=1) insert TB_HPD (HpdHospedagem, HpdUrl, HpdUsuario, HpdSenha, HpdSituacao, HpdTipo) values (1, 'ftp://127.0.0.1:2121/', 'solnolor', 'solnolor', 1, 1)")
        Dim wArquivo = Path.Combine(wpPastaDocumentos, "dmrm1-documento.txt")
        File.WriteAllText(wArquivo, "Documento do departamento 09")
        ' The _09 menu item opens the screen for department 09, the DctEmpresaDepto checked below.
        Dim wFrm = FAbrir(Of FRMDMRM1)("TSMDMRM1_09")
        Try
            Dim lMsg = FMensagens(Sub()
                                      wFrm.ComentarioTxt.Text = "balancete"
                                      wFrm.EnviarBtn.PerformClick()
                                  End Sub, wArquivo)
            ' max(DctId) takes the newest matching row, since earlier runs leave rows with the
            ' same name and comment. Situation 2 is the state after sending.
            Dim wId = FInteiro(ProgramaFixture.FEscalar("select max(DctId) from TB_DCT where DctEmpresaDepto='09' and DctNome='dmrm1-documento.txt' and DctSituacao=2 and DctComentario='balancete'"))
            Assert.True(wId > 0, String.Join(" / ", lMsg))
            Dim iLinha = wFrm.Dvw.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("id").Value) = wId).Index
            ' The local copy named after the id is deleted, so receiving has to fetch it again.
            File.Delete(Path.Combine(wpPastaDocumentos, $"{wId}.txt"))
            FMensagens(Sub()
                           wFrm.Dvw.CurrentCell = wFrm.Dvw("id", iLinha)
                           wFrm.ReceberBtn.PerformClick()
                       End Sub)
            Assert.Equal("Documento do departamento 09", File.ReadAllText(Path.Combine(wpPastaDocumentos, $"{wId}.txt")))
            ' After receiving, the document's situation goes from 2 to 7.
            Assert.Equal(7, FInteiro(ProgramaFixture.FEscalar("select DctSituacao from TB_DCT where DctId=@p0", wId)))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- T11 Envio de PDFs por e-mail (FRMWEML1), through the SMTP stand-in ----

    <Fact>
    Public Sub FRMWEML1_EnviaOPdfAnexadoPeloEmailDaEmpresa()
        ' If SOLNOLOR_OUT is not set, Path.Combine receives Nothing and throws.
        Dim wCaixa = Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_OUT"), "mail", "new")
        Dim wPdf = Path.Combine(wpPastaDocumentos, "weml1-fatura-912.pdf")
        File.WriteAllText(wPdf, "%PDF-1.4 fatura 912")
        Dim wFrm = FAbrir(Of FRMWEML1)("TSMWEML1")
        Try
            ' The files button opens a file dialog answered with wPdf.
            FMensagens(Sub() wFrm.ArquivosBtn.PerformClick(), wPdf)
            ' The attachment list holds exactly the chosen path.
            Assert.Equal(wPdf, CStr(wFrm.ArquivosLbx.Items.Cast(Of Object).Single))
            Dim lMsg = FMensagens(Sub()
                                  ' Index 1 is the company whose e-mail account sends the message.
                                  wFrm.EmpresaCbx.SelectedIndex = 1
                                  wFrm.ParaTxt.Text = "cliente912@cliente.example"
                                  wFrm.AssuntoTxt.Text = "Fatura 912 weml1"
                                  wFrm.EnviarBtn.PerformClick()
                              End Sub)
            ' Assert.Contains on a list compares whole items, so one collected message must be
            ' exactly this text.
            Assert.Contains("E-mail enviado com sucesso", lMsg)
            Dim wMensagem = ""
            ' Delivery to the folder can lag the send, so the folder is polled up to 50 times with
            ' a 100 ms pause, about 5 seconds in all.
            For iAux = 1 To 50
                ' Each file is read and the first one containing the subject is kept. If none
                ' matches, the result is Nothing.
                wMensagem = Directory.GetFiles(wCaixa).Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(t) t.Contains("Fatura 912 weml1"))
                If wMensagem IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' If the message never arrived, wMensagem is Nothing and this assertion fails.
            Assert.Contains("cliente912@cliente.example", wMensagem)
            Assert.Contains("weml1-fatura-912.pdf", wMensagem)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- T12 Suporte (MDIPrincipal.SuporteTsm) ----

    <Fact>
    Public Sub Suporte_ExibeOContatoConfigurado()
        Dim cMdi = SolnoLor.My.MyProject.Forms.MDIPrincipal
        ' The support text is a private field of the main window, read and written by reflection.
        Dim wCampo = GetType(MDIPrincipal).GetField("wSuporte", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The value is saved and written back in Finally, so other tests see the configured
        ' contact.
        Dim wAntes = wCampo.GetValue(cMdi)
        Try
            wCampo.SetValue(cMdi, "Ligue (11) 0000-0000")
            ' The message must equal the configured text exactly, since Assert.Contains compares
            ' list items.
            Assert.Contains("Ligue (11) 0000-0000", FMensagens(Sub() cMdi.SuporteTsm.PerformClick()))
            wCampo.SetValue(cMdi, "")
            ' An empty support text gives the not-configured message instead.
            Assert.Contains("Suporte técnico não configurado", FMensagens(Sub() cMdi.SuporteTsm.PerformClick()))
        Finally
            wCampo.SetValue(cMdi, wAntes)
        End Try
    End Sub

    ' ---- The screens' combo box check (JalviRenFuncoes.FCbxCorretos) ----

    <Fact>
    Public Sub FCbxCorretos_CaixaDeAlertaNoPrimeiroItemPerguntaSeProssegue()
        ' Tag "Nome,A": left at its first item, the box is an alert (the user may go on), not an error.
        Dim wCbx As New ComboBox With {.Name = "TipoPixCbx", .Tag = "Tipo PIX,A"}
        ' The first item is empty, and selecting it leaves the box at its first item.
        wCbx.Items.AddRange({"", "Aleatória"})
        wCbx.SelectedIndex = 0
        ' wOk starts True, so the False checked at the end can only come from FCbxCorretos.
        Dim wOk As Boolean = True
        ' The question is answered with No, declining to go on.
        Dim lMsg = ProgramaFixture.FResponder(Sub() wOk = FCbxCorretos({wCbx}, True), wBotao:=DialogResult.No)
        ' One message must combine the alert, the field's name taken from the Tag, and the
        ' question.
        Assert.Contains(lMsg, Function(m) m.Contains("ALERTA") AndAlso m.Contains("Tipo PIX não selecionado") AndAlso m.Contains("Prossegue?"))
        ' Answering No makes the check return False.
        Assert.False(wOk)
    End Sub
End Class

