Imports System.IO

''' <summary>Menu Financeiro (T07): the bank return screens, which open a file dialog as they load.</summary>
<Collection("Programa")>
Public Class FinanceiroRetornoTests

    ''' <summary>As ProgramaFixture.FResponder, typing the next of lArquivos in each file dialog (cancelling it when none is left).</summary>
    Friend Shared Function FResponder(wAcao As Action, ParamArray lArquivos As String()) As List(Of String)
        Dim lTextos As New List(Of String)
        Dim iArquivo = 0
        ' A WinForms timer raises Tick on the UI thread. The timer can therefore answer dialogs
        ' that wAcao opens inside their own modal message loop, while wAcao is still blocked
        ' waiting for them.
        Dim wTimer As New Timer With {.Interval = 150}
        AddHandler wTimer.Tick, Sub()
                                    ' OpenForms is copied with ToList before filtering, because
                                    ' answering a dialog closes it and would change the collection
                                    ' during enumeration. Only modal forms that
                                    ' ProgramaFixture.FDialogoDeArquivoPronto accepts are touched,
                                    ' so a dialog still building its controls is left for a later
                                    ' tick.
                                    For Each wForm In Application.OpenForms.Cast(Of Form).ToList.Where(Function(f) f.Modal AndAlso ProgramaFixture.FDialogoDeArquivoPronto(f))
                                        ' The private msgbox_text field is read by reflection.
                                        ' With the null-conditional, a form without that field
                                        ' adds Nothing in front of the control texts, and
                                        ' String.Join writes Nothing as an empty string.
                                        Dim wCampo = wForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        ' Every handled dialog leaves one entry. The callers join
                                        ' these entries into their assertion messages, so a
                                        ' failure shows what the screen said.
                                        lTextos.Add(String.Join(" ", wForm.Controls.Cast(Of Control).Select(Function(c) c.Text).Prepend(wCampo?.GetValue(wForm))))
                                        ' Answering a thread exception dialog with Ignore lets the
                                        ' application keep running. Continue For skips the
                                        ' accept-or-close step below for that form.
                                        If TypeOf wForm Is ThreadExceptionDialog Then wForm.DialogResult = DialogResult.Ignore : Continue For
                                        ' File dialogs are recognised only by the suffix of their
                                        ' type's full name. Every other modal form falls through
                                        ' to the accept-or-close step.
                                        If wForm.GetType.FullName.EndsWith("CommonDialog+DialogForm") Then
                                            ' Once every path in lArquivos has been typed, the
                                            ' next file dialog is cancelled. How the screen reacts
                                            ' to the cancel is up to the screen; FRMLDPP2 closes,
                                            ' for example.
                                            If iArquivo >= lArquivos.Length Then wForm.CancelButton.PerformClick() : Continue For
                                            ' The path goes into the last editable (DropDown)
                                            ' combo box among the dialog's controls. The
                                            ' exact-type test excludes subclasses of ComboBox.
                                            ' Last throws if the dialog has no such combo.
                                            ProgramaFixture.FControles(wForm).Where(Function(c) c.GetType Is GetType(ComboBox)).Cast(Of ComboBox).Last(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = lArquivos(iArquivo)
                                            ' Advancing only after a path is typed means the first
                                            ' file dialog gets lArquivos(0), the second gets
                                            ' lArquivos(1), and so on.
                                            iArquivo += 1
                                        End If
                                        ' The accept button confirms the typed path or answers a
                                        ' message box. A form without an accept button is closed
                                        ' instead.
                                        If wForm.AcceptButton IsNot Nothing Then wForm.AcceptButton.PerformClick() Else wForm.Close()
                                    Next
                                End Sub
        ' Mono raises the error of a screen closing itself while loading as a thread exception that, unhandled, ends the application.
        Dim wErro As Threading.ThreadExceptionEventHandler = Sub(s, e) lTextos.Add(e.Exception.Message)
        ' The handler is added before the timer starts and removed in Finally. Only exceptions
        ' raised while wAcao runs are recorded, and later tests are not affected.
        AddHandler Application.ThreadException, wErro
        wTimer.Start()
        Try
            wAcao()
        Finally
            ' The timer is stopped even when wAcao throws, so no tick can answer dialogs that
            ' belong to the next call.
            wTimer.Stop()
            RemoveHandler Application.ThreadException, wErro
        End Try
        Return lTextos
    End Function

    ''' <summary>A fresh folder for the bank files of one test.</summary>
    Friend Shared Function FPasta(wNome As String) As String
        ' The folder name holds the test name and the process id. Leftovers of an earlier run,
        ' including its Processados and Outros subfolders, are deleted recursively, so each test
        ' starts from an empty folder.
        Dim wPasta = Path.Combine(Path.GetTempPath(), $"solnolor-{wNome}-{Process.GetCurrentProcess.Id}")
        If Directory.Exists(wPasta) Then Directory.Delete(wPasta, True)
        Directory.CreateDirectory(wPasta)
        Return wPasta
    End Function

    ''' <summary>A 400-column CNAB record: the fields (column from 1, text) laid over spaces, then the sequence.</summary>
    Friend Shared Function FRegistro(wSequencia As Integer, ParamArray aCampos As Object()) As String
        ' The record starts as 400 spaces, so every column not named in aCampos stays blank.
        Dim wRegistro As New Text.StringBuilder(Space(400))
        ' aCampos is read in pairs: the 1-based column, then the text. An odd count makes
        ' aCampos(i + 1) throw on the last pair.
        For i = 0 To aCampos.Length - 1 Step 2
            Dim wTexto = CStr(aCampos(i + 1))
            ' Remove followed by Insert at the same index overwrites exactly wTexto.Length
            ' characters and keeps the length at 400. For example, column 95 with a six-character
            ' date replaces indexes 94 to 99. A field that would pass column 400 makes Remove
            ' throw.
            wRegistro.Remove(CInt(aCampos(i)) - 1, wTexto.Length).Insert(CInt(aCampos(i)) - 1, wTexto)
        Next
        ' The first 394 columns are kept and the 6-digit sequence is appended, which gives 394 + 6
        ' = 400. Sequence 2 becomes "000002" in columns 395 to 400, and any field text written
        ' there is dropped.
        Return wRegistro.ToString(0, 394) & wSequencia.ToString("000000")
    End Function

    ''' <summary>Sets a DIVERSOS row of TB_OCR in wBase ("" or "JalviRen.dbo."), Nothing removing it; returns the one it had.</summary>
    Private Shared Function FConfigurar(wBase As String, wChave As String, wValor As String) As String
        ' The latest value is read before the delete so the caller can restore it in its Finally.
        ' wBase is interpolated into the table name, so only the two fixed prefixes are passed.
        Dim wAntes = ProgramaFixture.FEscalar($"select top 1 OcrOcorrencia from {wBase}TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0 order by OcrDataHora desc", wChave)
        ' Every row of the key is deleted, not just the latest, so after an insert the new value
        ' is the only one.
        ProgramaFixture.FEscalar($"delete {wBase}TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wChave)
        If wValor IsNot Nothing Then ProgramaFixture.FEscalar($"insert {wBase}TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('DIVERSOS', @p0, SysDateTime(), 'teste', @p1)", wChave, wValor)
        ' A missing row (Nothing) and a null column (DBNull) both become Nothing. Passing that
        ' result back later removes the key, which returns the table to how it was.
        Return If(IsDBNull(If(wAntes, DBNull.Value)), Nothing, CStr(wAntes))
    End Function

    ''' <summary>Also with a document number that names no title, which must not undo the title found by the nosso número.</summary>
    <Theory>
    <InlineData("")>
    <InlineData("0000913199")>
    Public Sub FRMDBTB1_RetornoItauLiquidaOTituloComMultaEMoraAvancaONumeroDoRetornoEEnviaOQrCodePendente(wDocumento As String)
        Dim wVencimento = Today.AddDays(-10)
        ' The due date is moved back to a working day. Payment seven days later then gives the
        ' seven days of interest counted in the comment below.
        While Not FDiaUtil(wVencimento, aFeriadosFixos) : wVencimento = wVencimento.AddDays(-1) : End While
        ' Paid 7 days late: 100,00 + 2 % multa + 7 x 0,03 mora (1 % a month) = 102,21.
        Dim wPagamento = wVencimento.AddDays(7)
        ' Rows from earlier runs, keyed by this test's numbers, are removed first. Document 913199
        ' is deleted and never re-created, so the theory's second document number names no title.
        ProgramaFixture.FEscalar("delete TB_DBT where DbtTipo=1 and DbtDocumento in (913101, 913199)")
        ProgramaFixture.FEscalar("delete TB_FTR where FtrEmpresa=1 and FtrFatura=913101")
        ProgramaFixture.FEscalar("delete TB_CLD where CldContrato=9131")
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9131")
        ' The TB_DFJ row 9131 is a pending QR code for another document, 913102. The final
        ' assertion expects its image to be uploaded when the screen closes.
        ProgramaFixture.FEscalar("delete TB_DFJ where DfjId=9131 insert TB_DFJ (DfjId, DfjCadastro, DfjTipo, DfjDocumento, DfjUrlQrCode) values (9131, 1, 1, 913102, 'pix.example/913102')")
        ' Account 9131 has return counter 7. The file name below carries 000008, the next number,
        ' and the test expects 8 after processing.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo, CtaRetornoCobranca) values (9131, 1, 341, 9131, 91310, '5', 'Cobrança 9131', 1, 7)")
        ProgramaFixture.FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldNomeFantasia) values (9131, 1, 'Cliente 9131 Ltda', 'Cliente 9131')")
        ' A fine of 2 % and interest of 1 % a month on this invoice give the 102,21 asserted
        ' later.
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrFaturamento, FtrContrato, FtrVrLiquido, FtrPcMulta, FtrPcMora) values (1, 913101, @p0, 9131, 100, 2, 1)", wVencimento.AddDays(-10))
        ' The title is open (situation 1) for 100,00. After the return the test expects situation
        ' 2.
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, 913101, @p0, 100, 1)", wVencimento)
        Dim wChave = "Cobrança Retorno Ocorrências recebimento"
        ' The occurrence list is set to "06", matching the "I06" written in the detail record, so
        ' that occurrence counts as a receipt. The old value is restored in Finally.
        Dim wAntes = FConfigurar("JalviRen.dbo.", wChave, "06")
        ' Named as the screen renames a checked return.
        Dim wPasta = FPasta("dbtb1")
        ' The agency 9131, account 0091310 and counter 000008 in the name repeat the values
        ' inserted for account 9131, followed by the payment date.
        Dim wArquivo = Path.Combine(wPasta, $"341.9131.0091310.000008.{wPagamento:yyyy.MM.dd}.ret")
        Dim wData = wPagamento.ToString("ddMMyy")
        ' The file has a header, one detail record and a trailer. In the detail, the nosso número
        ' at column 63 names title 913101. Column 117 takes the theory's document number. The face
        ' value at 153 and the paid value at 254 are written with two implied decimals (10000 for
        ' 100,00 and 10221 for 102,21).
        File.WriteAllLines(wArquivo, {
            FRegistro(1, 1, "02RETORNO01COBRANCA", 27, "91310091310", 38, "5", 47, "COOPERATIVA TESTE", 77, "341BANCO ITAU S.A.", 95, wData, 101, "01600BPI00008", 114, wData),
            FRegistro(2, 1, "102", 4, "11222333000181", 18, "91310091310", 29, "5", 63, "00913101", 83, "10900913101", 94, "0", 108, "I06", 111, wData, 117, wDocumento,
                      127, "00913101", 147, wVencimento.ToString("ddMMyy"), 153, "0000000010000", 166, "341", 169, "91315", 174, "01", 176, New String("0"c, 13 + 26 + 13 * 3),
                      254, "0000000010221", 267, New String("0"c, 26), 296, wData, 302, New String("0"c, 4 + 13 + 6), 325, "CLIENTE 9131"),
            FRegistro(3, 1, "9201341")})
        ' The form starts as Nothing so Finally can tell whether the screen opened at all.
        Dim wFrm As FRMDBTB1 = Nothing
        Try
            ' Typed with the Windows separator before the name, as the screen splits the path on it.
            Dim lMsg = FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTB1"), FRMDBTB1), $"{wPasta}\{Path.GetFileName(wArquivo)}")
            ' An enabled process button is taken as proof that the file was read and checked. The
            ' message carries the dialog texts and the contents of BaixasTxt.
            Assert.True(wFrm.ProcessarBtn.Enabled, String.Join(" / ", lMsg) & " / " & wFrm.BaixasTxt.Text)
            ' The title is the one named by the nosso número, 913101, even when column 117 holds
            ' 913199.
            Assert.Equal("913101", CStr(wFrm.DvwTitulos.Item("Documento", 0).Value))
            ' Processing runs in a second FResponder so its confirmations are answered and its
            ' texts collected separately.
            lMsg = FResponder(Sub() wFrm.ProcessarBtn.PerformClick())
            Assert.True(lMsg.Any(Function(m) m.Contains("processadas com sucesso")), String.Join(" / ", lMsg))
            Assert.Equal(2, CInt(ProgramaFixture.FEscalar("select DbtSituacao from TB_DBT where DbtTipo=1 and DbtDocumento=913101")))
            ' 100,00 + 2,00 fine + 7 × 0,03 interest = 102,21, as the detail record's paid value
            ' states. That equality is why the difference below must be zero.
            Assert.Equal(102.21D, CDec(ProgramaFixture.FEscalar("select DbtVrPagamento from TB_DBT where DbtTipo=1 and DbtDocumento=913101")))
            Assert.Equal(0D, Fdecimal(ProgramaFixture.FEscalar("select DbtVrDiferenca from TB_DBT where DbtTipo=1 and DbtDocumento=913101")))
            ' The account's return counter moves from 7 to 8, the number carried in the file name.
            Assert.Equal(8, CInt(ProgramaFixture.FEscalar("select CtaRetornoCobranca from TB_CTA where CtaConta=9131")))
            Assert.True(File.Exists(Path.Combine(wPasta, "Processados", Path.GetFileName(wArquivo))))
            ' The screen closes after the return, uploading the image of the pending QR code and keeping its URL.
            Assert.True(File.Exists(Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_HOST"), FTexto(ProgramaFixture.FEscalar("select DfjUrl from TB_DFJ where DfjId=9131"), 0))), String.Join(" / ", lMsg))
        Finally
            ' Closing goes through FResponder because the close path uploads the QR code and may
            ' show dialogs. A screen that already closed itself is skipped.
            If wFrm IsNot Nothing AndAlso Not wFrm.IsDisposed Then FResponder(Sub() wFrm.Close())
            ' If the key had no earlier value, wAntes is Nothing and the key is removed.
            FConfigurar("JalviRen.dbo.", wChave, wAntes)
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9131")
        End Try
    End Sub

    ''' <summary>A file with headers for two accounts: each account's return number advances, and a title's PIX text takes the prefix and suffix of its own account, not those of the file's last header.</summary>
    <Fact>
    Public Sub FRMDBTB1_RetornoComDuasContasAvancaONumeroEMontaOPixDeCadaConta()
        ' A due date ten days ahead keeps the title from being overdue.
        Dim wVencimento = Today.AddDays(10)
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta in (9136, 9137)")
        ProgramaFixture.FEscalar("delete TB_DBT where DbtTipo=1 and DbtDocumento=913601")
        ProgramaFixture.FEscalar("delete TB_FTR where FtrEmpresa=1 and FtrFatura=913601")
        ProgramaFixture.FEscalar("delete TB_CLD where CldContrato=9136")
        ProgramaFixture.FEscalar("delete TB_DFJ where DfjTipo=1 and DfjDocumento=913601")
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo, CtaRetornoCobranca) values (9136, 1, 341, 9136, 91360, '5', 'Cobrança 9136', 1, 7)")
        ' The second account's counter is 3. The file name's second part carries 000004, and the
        ' test expects 4.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo, CtaRetornoCobranca) values (9137, 1, 341, 9137, 91370, '5', 'Cobrança 9137', 1, 3)")
        ProgramaFixture.FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldNomeFantasia) values (9136, 1, 'Cliente 9136 Ltda', 'Cliente 9136')")
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrFaturamento, FtrContrato, FtrVrLiquido) values (1, 913601, @p0, 9136, 100)", Today)
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, 913601, @p0, 100, 1)", wVencimento)
        ' Two accounts times three parts give six configuration keys. Each value, such as
        ' "banco9136.", names its part and its account, so the asserted PIX text shows which
        ' account each piece came from.
        Dim lChaves = From c In {9136, 9137} From p In {"banco", "título", "empresa"} Select c, p, wChave = $"Cobrança conta {c} / pix {p}"
        ' The earlier values returned by FConfigurar are not kept. Finally removes all six keys
        ' instead.
        For Each wPix In lChaves : FConfigurar("", wPix.wChave, $"{wPix.p}{wPix.c}.") : Next
        Dim wPasta = FPasta("dbtb1-pix")
        ' Two file names, one per account and each with its next counter, are joined by "│" into a
        ' single file name.
        Dim wArquivo = Path.Combine(wPasta, $"341.9136.0091360.000008.{Today:yyyy.MM.dd}│341.9137.0091370.000004.{Today:yyyy.MM.dd}.ret")
        ' Each account block restarts its sequence at 1. The record after the first detail carries
        ' the QR text at column 141. The second block has no detail, so its header is the file's
        ' last one.
        Dim wData = Today.ToString("ddMMyy")
        ' The first account's title comes with occurrence 02 (entry confirmed) and a QR code.
        File.WriteAllLines(wArquivo, {
            FRegistro(1, 1, "02RETORNO01COBRANCA", 27, "91360091360", 38, "5", 47, "COOPERATIVA TESTE", 77, "341BANCO ITAU S.A.", 95, wData, 101, "01600BPI00008", 114, wData),
            FRegistro(2, 1, "102", 4, "11222333000181", 18, "91360091360", 29, "5", 63, "00913601", 83, "10900913601", 94, "0", 108, "I02", 111, wData,
                      127, "00913601", 147, wVencimento.ToString("ddMMyy"), 153, "0000000010000", 166, "341", 169, "91365", 174, "01", 176, New String("0"c, 13 + 26 + 13 * 6),
                      302, New String("0"c, 4 + 13 + 6), 325, "CLIENTE 9136"),
            FRegistro(3, 1, "51000", 141, "pix.example/913601", 218, "TX913601"),
            FRegistro(4, 1, "9201341"),
            FRegistro(1, 1, "02RETORNO01COBRANCA", 27, "91370091370", 38, "5", 47, "COOPERATIVA TESTE", 77, "341BANCO ITAU S.A.", 95, wData, 101, "01600BPI00004", 114, wData),
            FRegistro(2, 1, "9201341")})
        Dim wFrm As FRMDBTB1 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTB1"), FRMDBTB1), $"{wPasta}\{Path.GetFileName(wArquivo)}")
            Assert.True(wFrm.ProcessarBtn.Enabled, String.Join(" / ", lMsg) & " / " & wFrm.BaixasTxt.Text)
            lMsg = FResponder(Sub() wFrm.ProcessarBtn.PerformClick())
            Assert.True(lMsg.Any(Function(m) m.Contains("processadas com sucesso")), String.Join(" / ", lMsg))
            ' The text starts with account 9136's bank prefix, then the QR text, then 9136's
            ' company suffix. This shows the prefix and suffix did not come from 9137, whose
            ' header is read last.
            Assert.StartsWith("banco9136.pix.example/913601empresa9136.", FTexto(ProgramaFixture.FEscalar("select DfjUrlQrCode from TB_DFJ where DfjTipo=1 and DfjDocumento=913601"), 0))
            ' Both counters are read in one query: 7 becomes 8 and 3 becomes 4, giving "8|4".
            Assert.Equal("8|4", CStr(ProgramaFixture.FEscalar("select ltrim(str(a.CtaRetornoCobranca))+'|'+ltrim(str(b.CtaRetornoCobranca)) from TB_CTA a, TB_CTA b where a.CtaConta=9136 and b.CtaConta=9137")))
        Finally
            If wFrm IsNot Nothing AndAlso Not wFrm.IsDisposed Then FResponder(Sub() wFrm.Close())
            ' Passing Nothing removes each of the six keys.
            For Each wPix In lChaves : FConfigurar("", wPix.wChave, Nothing) : Next
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta in (9136, 9137)")
        End Try
    End Sub

    ''' <summary>A 240-column FEBRABAN record from its fields in order, each padded to its width (numbers with zeros).</summary>
    Friend Shared Function FFebraban(ParamArray aCampos As Object()) As String
        ' Fields come in pairs of width and value, appended in order with no column numbers.
        Dim wRegistro = ""
        For i = 0 To aCampos.Length - 1 Step 2
            Dim wTexto = CStr(aCampos(i + 1))
            ' A String is padded right with spaces. Any other value is converted and padded left
            ' with zeros, so (5, 9141) gives "09141" and (6, "") gives six spaces. A value longer
            ' than its width is not cut, so the widths must add up to 240 for the record to be 240
            ' long.
            wRegistro &= If(TypeOf aCampos(i + 1) Is String, wTexto.PadRight(CInt(aCampos(i))), wTexto.PadLeft(CInt(aCampos(i)), "0"c))
        Next
        Return wRegistro
    End Function

    ''' <summary>File header of the Itaú account 9141 (agency 9141, account 91410-5), of type wTipo (1 remittance, 2 return).</summary>
    Private Shared Function FHeaderArquivo(wTipo As Integer, wGeracao As Date) As String
        ' The header carries bank 341, agency 9141, account 91410-5, wTipo, and the generation
        ' date (ddMMyyyy) and time (HHmmss) of wGeracao. These are the same pieces that make up
        ' the standard name asserted in the next test.
        Return FFebraban(3, 341, 4, 0, 1, 0, 6, "", 3, "080", 1, 2, 14, 11222333000181L, 20, "", 5, 9141, 1, "", 12, 91410, 1, "", 1, "5",
                         30, "COOPERATIVA TESTE", 30, "BANCO ITAU S.A.", 10, "", 1, wTipo, 8, wGeracao.ToString("ddMMyyyy"), 6, wGeracao.ToString("HHmmss"),
                         6, 0, 3, 0, 5, 0, 20, "", 20, "", 19, "", 10, "")
    End Function

    ''' <summary>
    ''' A file holding only a remittance header, picked under a nonstandard name, is renamed and
    ''' then set aside. The screen is opened through the main window as the menu does, with two
    ''' paths answering its two file dialogs.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPP2_DaONomePadraoAoArquivoEAfastaOQueNaoEDeRetorno()
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9141")
        ' Account 9141 repeats the header's bank, agency and account, so the file can be matched
        ' to it.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo) values (9141, 1, 341, 9141, 91410, '5', 'Pagamentos 9141', 2)")
        Dim wChave = "Pagamentos/Retorno/Ocorrências/Banco 341"
        ' The occurrence list for bank 341 is replaced for this test and restored in Finally.
        Dim wAntes = FConfigurar("", wChave, "Selecione,00,BD")
        ' A fixed generation time makes the standard name known in advance.
        Dim wGeracao = New Date(2026, 3, 4, 10, 20, 30)
        Dim wPasta = FPasta("ldpp2")
        File.WriteAllLines(Path.Combine(wPasta, "remessa.txt"), {FHeaderArquivo(1, wGeracao)})
        ' The name is the generation date and time, bank, agency, zero-padded account and file
        ' type 1, followed by "001" and the .rem extension.
        Dim wNome = "20260304.102030.341.9141.000000091410.1.001.rem"
        Try
            ' A remittance is renamed to the standard name; chosen again under it, its .rem is moved to Outros
            ' unread; the screen closes when the dialog is cancelled.
            Dim lMsg = FResponder(Sub() MDIPrincipal.AbrirForm(SolnoLor.My.MyProject.Forms.MDIPrincipal, "TSMLDPP2"), $"{wPasta}\remessa.txt", $"{wPasta}\{wNome}")
            ' The file renamed on the first pick ends up in Outros under its standard name, and
            ' the original name no longer exists.
            Assert.True(File.Exists(Path.Combine(wPasta, "Outros", wNome)), String.Join(" / ", lMsg))
            Assert.False(File.Exists(Path.Combine(wPasta, "remessa.txt")))
        Finally
            FConfigurar("", wChave, wAntes)
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9141")
        End Try
    End Sub

    ''' <summary>After the clock/version check FRMLDPP2 settles the launch that a return segment A names in its "seu número".</summary>
    <Fact>
    Public Sub FRMLDPP2_SegmentoADoRetornoItauNomeiaOLancamentoEAOcorrencia()
        ' This segment A is built with FFebraban. Its 20-character "seu número" holds "RD 12 LC
        ' 345". The two amounts of 12345, 15 wide, are read with two implied decimals.
        Dim wRegistro = FFebraban(3, 341, 4, 1, 1, 3, 5, 1, 1, "A", 1, "0", 2, "00", 3, 0, 3, 341, 5, 9141, 1, "", 12, 123456, 1, "", 1, "7",
                                  30, "MOTORISTA TESTE", 20, "RD 12 LC 345", 8, "04032026", 3, "REA", 8, "", 2, "", 5, 0, 15, 12345, 20, "",
                                  8, "05032026", 15, 12345, 40, "", 2, "", 5, "", 2, "", 3, "", 1, "0", 10, "00")
        ' The field widths add up to the 240 columns that SegmentoA reads.
        Assert.Equal(240, wRegistro.Length)
        Dim wSegmentoA As New Pagamentos.Febraban.SegmentoA(wRegistro)
        Assert.Equal(1, wSegmentoA.StatusRegistro)
        ' SegmentoPagamento splits the "seu número" text into document type, document, launch type
        ' and launch.
        Dim wPagamento As New Pagamentos.Febraban.SegmentoPagamento(wSegmentoA.SeuNumero)
        Assert.Equal({"RD", "12", "LC", "345"}, {wPagamento.TipoDocumento, CStr(wPagamento.Documento), wPagamento.TipoLancamento, CStr(wPagamento.Lancamento)})
        ' 12345 with two implied decimals is 123,45.
        Assert.Equal(123.45D, wSegmentoA.VrPagamento)
        Assert.Equal(New Date(2026, 3, 5), wSegmentoA.Efetivacao)
        Assert.Equal("00", wSegmentoA.Ocorrencias)
    End Sub

    ''' <summary>
    ''' A return holding an AE rejection, as VerificarArquivos holds it once read after its clock/version check (Itaú's
    ''' codes and the foreseen rejections that db/ ships, a segment A "RD n LC launch" with AE), then VerificarPagamentos:
    ''' the launch awaiting the return goes back to 5 (rejected, to be released) and the file to Processados. The same
    ''' with SS (cancelled for lack of balance), which the grid check foresees for a launch awaiting the return.
    ''' </summary>
    <Theory>
    <InlineData("AE", 914201)>
    <InlineData("SS", 914202)>
    Public Sub FRMLDPP2_RetornoComRejeicaoLiberaOLancamento(wOcorrencia As String, wDeposito As Integer)
        ' The launch is created in situation 4, awaiting the return, under deposit wDeposito.
        ' scope_identity returns its new LdpLancamento.
        Dim wLancamento = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa, LdpPrefixo) values (@p0, @p1, 123.45, 201, 4, 1, 742); select scope_identity()", wDeposito, Today))
        ' The return file is left empty. VerificarPagamentos works from the fields set below and
        ' only moves the file.
        Dim wPasta = FPasta("ldpp2-" & wOcorrencia.ToLower), wNome = "20260304.102030.341.9141.000000091410.2.001.ret"
        File.WriteAllText(Path.Combine(wPasta, wNome), "")
        ' The form is created but never shown. Its private fields are filled by reflection to the
        ' state VerificarArquivos leaves after reading a file.
        Dim wFrm As New FRMLDPP2
        ' GetField returns Nothing for a name the form lacks, so a misspelled field makes SetValue
        ' fail here instead of silently leaving the state unset.
        Dim SDefinirCampo = Sub(wCampo As String, wValor As Object) GetType(FRMLDPP2).GetField(wCampo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(wFrm, wValor)
        ' The configured occurrence list for bank 341 is read and split on commas.
        Dim lOcorrencias = FOcrSelect("Pagamentos/Retorno/Ocorrências/Banco 341").Split(","c).ToList
        SDefinirCampo("aRejeicoesPrevistas", FOcrSelect("Pagamentos/Retorno/Ocorrências/Rejeições previstas").Split(","c))
        SDefinirCampo("lOcorrencias", lOcorrencias)
        ' lLancamentos runs parallel to lOcorrencias. Only the entry at wOcorrencia's position
        ' holds the launch number, and the first position is always left empty. For example, if AE
        ' sits at index 5, only item 5 is filled.
        SDefinirCampo("lLancamentos", lOcorrencias.Select(Function(o, i) If(o = wOcorrencia And i > 0, CStr(wLancamento), "")).ToList)
        ' A single payment segment names wDeposito and wLancamento in its "seu número" and carries
        ' the same 123,45 as the launch, with wOcorrencia as its occurrences.
        SDefinirCampo("lSegmentoPagamento", New List(Of Pagamentos.Febraban.SegmentoPagamento) From {
          New Pagamentos.Febraban.SegmentoPagamento($"RD {wDeposito} LC {wLancamento}") With {.Pagamento = Today, .Efetivacao = Today, .VrPagamento = 123.45D, .VrEfetivacao = 123.45D, .Ocorrencias = wOcorrencia}})
        ' One RD, and a file header of type 2, which marks a return.
        SDefinirCampo("wQtRd", 1) : SDefinirCampo("wHeaderArquivo", New Pagamentos.Febraban.HeaderArquivo With {.TipoArquivo = 2})
        ' The return path and the Processados path are the two places the file moves between.
        SDefinirCampo("wPastaRetorno", wPasta) : SDefinirCampo("wArquivoRetorno", $"{wPasta}\{wNome}") : SDefinirCampo("wArquivoProcessado", $"{wPasta}\Processados\{wNome}")
        Try
            ' VerificarPagamentos is private, so it is invoked by reflection. Any confirmation it
            ' asks for is answered Yes.
            Dim lMsg = ProgramaFixture.FResponder(Sub() GetType(FRMLDPP2).GetMethod("VerificarPagamentos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm, Nothing), wBotao:=DialogResult.Yes)
            ' The expected value is situation 5 with the occurrence as the rejection reason.
            ' isnull turns a missing reason into "", so the comparison fails with the dialog texts
            ' in the message.
            Assert.True("5|" & wOcorrencia = FTexto(ProgramaFixture.FEscalar("select ltrim(str(LdpSituacao))+'|'+isnull(LdpMotivoRejeicao, '') from TB_LDP where LdpLancamento=@p0", wLancamento), 0), String.Join(" / ", lMsg))
            Assert.True(File.Exists(Path.Combine(wPasta, "Processados", wNome)))
        Finally
            wFrm.Dispose()
        End Try
    End Sub

End Class
