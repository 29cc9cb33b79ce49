Imports SolnoLor.Tests.ProgramaFixture
''' <summary>Menu RDs (T02): FRMDPTI1, FRMDPTC1, FRMCRFT1, FRMCRFL1, FRMDPTI3 and FRMDPTI2, as the menu (or FRMDPTI1) opens them.</summary>
<Collection("Programa")>
Public Class DptTests
    ''' <summary>
    ''' Reflection flags for the protected and private members these tests reach: grid click
    ''' handlers, OnLostFocus, and the forms' private fields and methods.
    ''' </summary>
    Const BF = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>A click (wDuplo: double click) on row iLinha of a grid.</summary>
    Private Shared Sub SCelula(wDvw As DataGridView, iLinha As Integer, Optional wDuplo As Boolean = False)
        ' Invokes the grid's protected OnCellClick or OnCellDoubleClick for column 0 of row
        ' iLinha. This raises the same CellClick or CellDoubleClick handlers as a real click,
        ' without a mouse or a visible grid.
        GetType(DataGridView).GetMethod(If(wDuplo, "OnCellDoubleClick", "OnCellClick"), BF).Invoke(wDvw, {New DataGridViewCellEventArgs(0, iLinha)})
    End Sub

    ''' <summary>
    ''' An RD of the unit of prefix 701 with vouchers of 100,00 (505) and the fee of 10,00 (105)
    ''' posted, and one ride of 100,00 (QRU 800000 + RD number) in it.
    ''' </summary>
    Private Shared Function FNovoRd() As Integer
        ' scope_identity returns the new RD number, which the later inserts use. DptVrDeposito
        ' 90.00 is the 100.00 of vouchers less the 10.00 fee given in DptTxBoletos.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptQtBoletosInf, DptVrBoletosInf, DptQtBoletos, DptVrBoletos, DptPcBoletos, DptTxBoletos, DptVrDeposito)" &
                                " values (1, convert(date, sysdatetime()), 7001, 701, 1, 1, 1, 100.00, 1, 100.00, 10.00, 10.00, 90.00) select scope_identity()"))
        ' @p0 appears twice, so both postings (100.00 under 505 and 10.00 under 105) go to the
        ' same RD.
        FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa) values (@p0, sysdatetime(), 100.00, 505, 1, 1), (@p0, sysdatetime(), 10.00, 105, 1, 1)", wRd)
        ' The QRU 800000 + wRd keeps each RD's ride distinct between tests. For example, RD 42
        ' gets QRU 800042, which the audit and removal tests look up.
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfEmitente, CrfVrCorrida, CrfVrDepositado, CrfPcTaxa, CrfVrTaxa, CrfContrato, CrfPrefixo, CrfData)" &
             " values (1, 1, @p0, @p1, 3, 1, 100.00, 100.00, 10.00, 10.00, 1, 701, convert(date, sysdatetime()))", 800000 + wRd, wRd)
        ' The RD is returned only after its postings and ride exist, so a form that searches it
        ' sees one ride.
        Return wRd
    End Function

    ''' <summary>Opens FRMDPTI1 from its menu item (wRd > 0: and the RD wRd in it), answering every message box.</summary>
    Private Shared Function FAbrirRd(wRd As Integer) As FRMDPTI1
        ' Presets the answer to the period question that the form asks while opening. Without it,
        ' the message box would have no answer to pick.
        ProgramaFixture.Configurar("Faturar por qual período?", "DATA DEPÓSITO")
        Dim wFrm As FRMDPTI1 = Nothing
        ' Every message shown inside the block is answered, and its text is collected in lMsg. The
        ' text then serves as the assertion message if the form closed itself.
        Dim lMsg = ProgramaFixture.FResponder(Sub()
            wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI1"), FRMDPTI1)
            ' With wRd 0 the form is left empty, as callers that do their own search need.
            If wRd = 0 Then Exit Sub
            wFrm.DepositoTxt.Text = wRd.ToString
            ProgramaFixture.SClicar(wFrm.DepositoPesquisarBtn)
        End Sub)
        ' A form disposed during opening means a message made it close. Joining lMsg with " / "
        ' shows which message it was.
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        ' The status text begins with the RD number and its ride count, and FNovoRd's RD has
        ' exactly one ride.
        If wRd > 0 Then Assert.StartsWith($"RD {wRd}: 1 corridas", wFrm.StatusTxt.Text)
        Return wFrm
    End Function

    <Fact>
    Public Sub FRMDPTI1_ListaAbreEAuditaUmRd()
        ' The RD is created before the form opens, so the first prefix search can already list it.
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(0)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
            ' Index 1 of PrefixoConveniadaDataCbx, together with "701", is the filter that the
            ' next assertions expect to keep only prefix 701.
            wFrm.PrefixoConveniadaDataCbx.SelectedIndex = 1
            wFrm.PrefixoConveniadaTxt.Text = "701"
            ProgramaFixture.SClicar(wFrm.DepositoPesquisarBtn)
        End Sub)
        ' Each grid row becomes "depósito:prefixo", for example "42:701". The new-row placeholder
        ' is skipped because its cells are empty.
        Dim lRds = wFrm.DvwDepositos.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) $"{r.Cells("depósito").Value}:{r.Cells("prefixo").Value}").ToList
        Assert.Contains($"{wRd}:701", lRds)
        ' Besides finding the new RD, this checks the filter: a row of any other prefix would fail
        ' here.
        Assert.All(lRds, Sub(r) Assert.EndsWith(":701", r))
        lMsg = ProgramaFixture.FResponder(Sub()
            wFrm.DepositoTxt.Text = wRd.ToString
            ProgramaFixture.SClicar(wFrm.DepositoPesquisarBtn)
            ' The audit runs on the RD just searched. Its ride and postings fill DvwBoletos and
            ' DvwLancamentos.
            ProgramaFixture.SClicar(wFrm.AuditarBtn)
        End Sub)
        ' Row 0 of DvwBoletos is the single ride inserted with QRU 800000 + wRd.
        Assert.Equal((800000 + wRd).ToString, wFrm.DvwBoletos("qru", 0).Value.ToString)
        ' The two postings from FNovoRd: 100.00 under 505 and 10.00 under 105.
        Assert.Equal(2, wFrm.DvwLancamentos.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        ' The balance of 90,00 is the 100,00 of vouchers less the 10,00 fee.
        Assert.Contains("saldo R$ 90,00", wFrm.StatusTxt.Text)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI1_CreditarDebitarLancaOHistoricoNoRd()
        ' The guard keeps the test repeatable when history 931 already exists. The combo item
        ' "931-Crédito teste" is built from this row.
        FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=931) insert TB_HTR (HtrHistorico, HtrDescricao, HtrGrupo) values (931, 'Crédito teste', 'F')")
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(wRd)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
            ' The item text joins the history code and its description with "-", matching the row
            ' inserted above.
            wFrm.CreditarDebitarCbx.SelectedItem = "931-Crédito teste"
            wFrm.CreditarDebitarTxt.Text = "12,34"
            ProgramaFixture.SClicar(wFrm.CreditarDebitarBtn)
        End Sub)
        ' The sum is filtered by RD, by history 931 and by situation 1. Only the posting made
        ' through CreditarDebitarBtn can match, and it must hold exactly 12,34.
        Assert.Equal(12.34D, Fdecimal(FEscalar("select sum(LdpValor) from TB_LDP where LdpDeposito=@p0 and LdpHistorico=931 and LdpSituacao=1", wRd)))
        ' 77,66 is the RD's 90,00 balance minus the 12,34 just posted.
        Assert.Contains("saldo R$ 77,66", wFrm.StatusTxt.Text)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI1_RetirarBoletosTiraACorridaDoRd()
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(wRd)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
            ' RetirarBoletoDeRdBtn acts on the selected rows of DvwBoletos, so row 0, the only
            ' ride, is selected first.
            wFrm.DvwBoletos.Rows(0).Selected = True
            ProgramaFixture.SClicar(wFrm.RetirarBoletoDeRdBtn)
        End Sub)
        ' After removal the ride no longer points to any RD (CrfDeposito null), and its situation
        ' goes from 3 to 2.
        Assert.Equal(2, FInteiro(FEscalar("select CrfSituacao from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0 and CrfDeposito is null", 800000 + wRd)))
        ' ltrim(str(...)) turns the count and the value into text, so the RD's totals compare as
        ' "0|0.00": no rides and no deposit value left.
        Assert.Equal("0|0.00", FTexto(FEscalar("select ltrim(str(DptQtBoletos))+'|'+ltrim(str(DptVrDeposito, 10, 2)) from TB_DPT where DptDeposito=@p0", wRd)))
        Assert.Equal(0, wFrm.DvwBoletos.RowCount)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI3_AbreComPerfisEFormasDePagamento()
        ' Presets the profile list read when FRMDPTI3 opens. Four profiles give five PerfilCbx
        ' items in the assertion below.
        ProgramaFixture.Configurar("FRMDPTI3-perfis", "1|2|3|4")
        Dim wFrm As FRMDPTI3 = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI3"), FRMDPTI3))
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Assert.Equal(5, wFrm.PerfilCbx.Items.Count)
        ' The item at index 8 carries code 8, so the items of CrfFormaPagtoCbx line up with their
        ' codes.
        Assert.Equal("8-BoletoEletronico", wFrm.CrfFormaPagtoCbx.Items(8).ToString)
        wFrm.Close()
    End Sub

    ''' <summary>FRMDPTI3's Girar turns the local slip image shown and writes it back to its file.</summary>
    <Fact>
    Public Sub FRMDPTI3_GirarGravaAImagemNoArquivo()
        ' The image is written to the documents folder the fixture provides, where the form reads
        ' and writes it.
        Dim wArquivo = IO.Path.Combine(wpPastaDocumentos, "boleto-girar.png")
        ' A 40×20 bitmap. A quarter turn swaps its sides, giving the 20×40 checked at the end.
        Using wBmp As New Bitmap(40, 20) : wBmp.Save(wArquivo, Imaging.ImageFormat.Png) : End Using
        Dim wFrm = FAbrir(Of FRMDPTI3)("TSMDPTI3")
        Try
            ' DvwCorridas is set up from the form's private aDvwCorridas field before rows are
            ' added. PreencherDvwCorridas fills this grid.
            FDvwCreate(wFrm.DvwCorridas, GetType(FRMDPTI3).GetField("aDvwCorridas", BF).GetValue(wFrm), True, "UpLoad de imagens")
            ' The file list is passed as a one-element array: the image just saved becomes row 0.
            GetType(FRMDPTI3).GetMethod("PreencherDvwCorridas", BF).Invoke(wFrm, {New String() {wArquivo}})
            Dim lMsg = FResponder(Sub()
                                      ' Row 0 is shown first, because GirarBtn turns the image
                                      ' currently displayed.
                                      GetType(FRMDPTI3).GetMethod("ExibirImagem", BF).Invoke(wFrm, {"arquivo", 0})
                                      SClicar(wFrm.GirarBtn)
                                  End Sub)
            ' The bytes are read first, so the Image is built from a MemoryStream and does not
            ' keep the file itself open.
            Using wImg = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(wArquivo)))
                ' The swapped size proves that the rotation was written back to the file.
                Assert.True(wImg.Width = 20 AndAlso wImg.Height = 40, String.Join(" / ", lMsg))
            End Using
        Finally
            ' SFechar runs in Finally, so the form is closed even when an assertion fails.
            SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>FRMDPTI3's undo of a payment release whose image upload failed (its SQL as GravarBtn formats it): it releases the ride of prestador 2 and its image again, and an invoiced ride keeps its situation.</summary>
    <Fact>
    Public Sub FRMDPTI3_UploadFalhoDesfazALiberacaoDaCorrida()
        ' Two rides of prestador 2 go through the undo: 879001 in situation 3 and 879002 in
        ' situation 5. The final assertion expects different situations for them.
        For Each a In {({879001, 3}), ({879002, 5})}
            ' CrfId is the QRU + 9200000, the same key that the TB_IBL row gets, which links the
            ' ride to its image. CrfDeposito -2 is the state the undo reverts.
            FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfSituacao, CrfVrCorrida, CrfDeposito, CrfId, CrfUsuarioDep, CrfDtHrDeposito) values (2, 1, @p0, 97084, @p1, 30.00, -2, @p0 + 9200000, 'Demo', sysdatetime())", a(0), a(1))
            FEscalar("insert TB_IBL (IblId, IblPrestador, IblTipoQru, IblQru, IblVrCorrida) values (@p0 + 9200000, 2, 1, @p0, 30.00)", a(0))
            Using wFrm As New FRMDPTI3
                ' The undo SQL is read from the form's private array. Only element 0 is used.
                Dim aSql = CType(GetType(FRMDPTI3).GetField("aCrfUploadLiberacaoPagamentoFalhou", BF).GetValue(wFrm), String())
                ' The format arguments are {0} a line break, {1} prestador 2, {2} QRU type 1, {3}
                ' the QRU and {4} the image id. The query must return nothing, which FTexto gives
                ' as "".
                Assert.Equal("", FTexto(FSqlExecuteScalar(String.Format(aSql(0), vbNewLine, FSqlNumeric(2, ",", True), FSqlNumeric(1, ",", True), FSqlNumeric(a(0), ",", True), FSqlNumeric(a(0) + 9200000, ",", True))), 0))
            End Using
        Next
        ' Each ride yields "CrfDeposito|CrfSituacao|image count". For example, "|2|0" means no RD,
        ' situation 2 and no image left for 879001, while 879002 keeps situation 5.
        Assert.Equal("|2|0 |5|0", String.Join(" ", {879001, 879002}.Select(Function(q) FTexto(FEscalar("select concat(CrfDeposito, '|', CrfSituacao, '|', (select count(1) from TB_IBL where IblPrestador=2 and IblQru=@p0)) from TB_CRF where CrfPrestador=2 and CrfTipoQru=1 and CrfQru=@p0", q), 0))))
    End Sub

    ''' <summary>Today's e-boleto rides (forma 8, situação 2) of a contract; QRU q is worth (q mod 100)*10.</summary>
    Private Shared Sub SCorridasEletronicas(wContrato As Integer, wMatricula As Integer, ParamArray aQrus As Integer())
        ' The client row gives NomeTxt its "Cliente <contract>" name. The guard lets several calls
        ' share a contract.
        FEscalar("if not exists (select 1 from TB_CLD where CldContrato=@p0) insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (@p0, 1, 'Cliente ' + ltrim(str(@p0)), 1)", wContrato)
        For Each wQru In aQrus
            ' All rides belong to prestador 1 and prefix 702, with payment form 8 and situation 2.
            ' The value (wQru Mod 100)*10 gives, for example, 50,00 for QRU 871005 and 200,00 for
            ' QRU 874020.
            FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfData, CrfVrCorrida, CrfSituacao, CrfFormaPagto, CrfUnidade, CrfPrefixo, CrfEmpresa) values (1, 1, @p0, @p1, convert(date, sysdatetime()), @p2, 2, 8, @p3, 702, 1)",
                 wQru, wContrato, (wQru Mod 100) * 10, wMatricula)
        Next
    End Sub

    Private Shared Function FCrf(wQru As Integer, wCampos As String) As String
        ' wCampos is placed inside concat as raw SQL, so callers pass fields and '|' literals. For
        ' example, "CrfSituacao, '|', CrfUsuarioDep" gives "3|Demo".
        Return FTexto(FEscalar($"select concat({wCampos}) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0", wQru), 0)
    End Function

    Private Shared Function FMotorista(wPrefixo As Integer) As Integer
        ' Returns the new driver's identity. The tests use it as the matricula stored in
        ' CrfUnidade and shown in the summaries.
        Return FInteiro(FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao) values ('Motorista', @p0, 1) select scope_identity()", wPrefixo))
    End Function

    Private Shared Function FAbrir(Of T As Form)(wTsm As String) As T
        Dim wFrm As T = Nothing
        ' Opens the form through its menu item, answering any message it shows, and casts it to
        ' the caller's form type.
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir(wTsm), T))
        Return wFrm
    End Function

    <Fact>
    Public Sub FRMDPTC1_ResumoDoDiaListaORdESeuSaldo()
        ' The guard checks only 505 but inserts both histories. This assumes 505 and 105 are
        ' either both present or both absent.
        FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=505) insert TB_HTR (HtrHistorico, HtrDescricao, HtrSequencia) values (505, 'Vouchers', 1), (105, 'Taxa', 2)")
        Dim wData = #2005-03-14#
        ' On the RD, 100.00 is informed against 90.00 counted, which produces the -10,00
        ' difference checked below.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptQtBoletosInf, DptVrBoletosInf, DptQtBoletos, DptVrBoletos, DptQtWappaInf, DptVrWappaInf, DptQtWappa, DptVrWappa, DptLancado)" &
                                " values (1, @p0, 7002, 702, 1, 1, 100.00, 1, 90.00, 0, 0, 0, 0, 1) select scope_identity()", wData))
        ' Both postings fall on the same fixed date as the RD, so a one-day search finds all three
        ' rows.
        FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao) values (@p0, @p1, 90.00, 505, 1), (@p0, @p1, 9.00, 105, 1)", wRd, wData)
        Dim wFrm = FAbrir(Of FRMDPTC1)("TSMDPTC1")
        Try
            ProgramaFixture.FResponder(Sub()
                ProgramaFixture.SClicar(wFrm.DtDepositoDeLbl) : ProgramaFixture.SClicar(wFrm.DtDepositoAteLbl)
                wFrm.DtDepositoDePkr.Value = wData : wFrm.DtDepositoAtePkr.Value = wData
                wFrm.SituacaoCbx.SelectedIndex = 1 : wFrm.TpDepositanteCbx.SelectedIndex = 1
                ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                ' A single click on the first RD row loads its postings into DvwLancamentos.
                SCelula(wFrm.DvwDepositos, 0)
            End Sub)
            Assert.Equal(1, wFrm.DvwResumo.RowCount)
            ' The string joins the summary's difference, the listed RD number and the posting
            ' count, for example "-10,00|42|2".
            Assert.Equal($"-10,00|{wRd}|2", $"{wFrm.DvwResumo("vr.diferença", 0).Value}|{wFrm.DvwDepositos("depósito", 0).Value}|{wFrm.DvwLancamentos.RowCount}")
            ' The balance 81,00 is the 90,00 of vouchers less the 9,00 fee.
            Assert.Equal("R$ 81,00", wFrm.VrSaldoRdTxt.Text)
            Assert.Equal(Color.Yellow, wFrm.VrSaldoRdTxt.BackColor)
            ProgramaFixture.FResponder(Sub()
                ' Index 1 of AgruparCbx groups by prefix. A new search is needed before the
                ' double-click on summary row 0 lists that group's RDs.
                wFrm.AgruparCbx.SelectedIndex = 1 : ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                SCelula(wFrm.DvwResumo, 0, True)
            End Sub)
            ' When grouped this way, the summary shows prefix 702, the double-click lists the RD,
            ' and the "tipo dep" column is hidden.
            Assert.Equal($"702|{wRd}|False", $"{wFrm.DvwResumo("prefixo", 0).Value}|{wFrm.DvwDepositos("depósito", 0).Value}|{wFrm.DvwDepositos.Columns("tipo dep").Visible}")
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Grouped by depositor, a double-click lists only the RDs of the searched period, as the summary row counts them.</summary>
    <Fact>
    Public Sub FRMDPTC1_DepositanteListaSoOsRdsDoPeriodo()
        Dim wRd = 0
        ' One RD in April and one in May, both for matricula 7005. Only the first falls in the
        ' April search below.
        For Each wData In {#2005-04-11#, #2005-05-11#}
            Dim w = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptQtBoletosInf, DptVrBoletosInf, DptQtBoletos, DptVrBoletos, DptQtWappaInf, DptVrWappaInf, DptQtWappa, DptVrWappa, DptLancado)" &
                                      " values (1, @p0, 7005, 705, 1, 1, 10.00, 1, 10.00, 0, 0, 0, 0, 1) select scope_identity()", wData))
            ' wRd keeps the April RD's number, the only one expected after the double-click.
            If wRd = 0 Then wRd = w
        Next
        Dim wFrm = FAbrir(Of FRMDPTC1)("TSMDPTC1")
        Try
            ProgramaFixture.FResponder(Sub()
                ProgramaFixture.SClicar(wFrm.DtDepositoDeLbl) : ProgramaFixture.SClicar(wFrm.DtDepositoAteLbl)
                ' The period covers April only, so the May RD must not be listed.
                wFrm.DtDepositoDePkr.Value = #2005-04-01# : wFrm.DtDepositoAtePkr.Value = #2005-04-30#
                wFrm.SituacaoCbx.SelectedIndex = 2 : wFrm.TpDepositanteCbx.SelectedIndex = 1 : wFrm.AgruparCbx.SelectedIndex = 1
                ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                ' The summary row is found by matricula 7005 rather than by position, since other
                ' data can add rows.
                SCelula(wFrm.DvwResumo, wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("matrícula").Value) = 7005).Index, True)
            End Sub)
            ' Joins the listed RD numbers with spaces. Any extra RD, such as the May one, would
            ' break the equality.
            Assert.Equal($"{wRd}", String.Join(" ", wFrm.DvwDepositos.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("depósito").Value)))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDPTC1_AvisaCreditosPendentesERecusaPeriodoInvertido()
        ' A posting with no RD and only a prefix. Opening FRMDPTC1 reports it as pending and lists
        ' it in DvwPendentes.
        FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpPrefixo) values (sysdatetime(), 12.34, 201, 1, 703)")
        Dim wFrm As FRMDPTC1 = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDPTC1"), FRMDPTC1))
        Try
            ' The warning is raised while the form opens, which is why the messages are collected
            ' from FAbrir.
            Assert.Contains(lMsg, Function(m) m.Contains("aguardam liberação do faturamento"))
            Assert.Contains(wFrm.DvwPendentes.Rows.Cast(Of DataGridViewRow), Function(r) FInteiro(r.Cells("prefixo").Value) = 703 And Fdecimal(r.Cells("valor").Value) = 12.34D)
            lMsg = ProgramaFixture.FResponder(Sub()
                ProgramaFixture.SClicar(wFrm.DtDepositoDeLbl) : ProgramaFixture.SClicar(wFrm.DtDepositoAteLbl)
                ' The end date is one day before the start date.
                wFrm.DtDepositoDePkr.Value = #2005-03-14# : wFrm.DtDepositoAtePkr.Value = #2005-03-13#
                ProgramaFixture.SClicar(wFrm.PesquisarBtn)
            End Sub)
            Assert.Contains(lMsg, Function(m) m.Contains("Data final anterior à data inicial"))
            ' After the refused search the summary grid stays hidden.
            Assert.False(wFrm.DvwResumo.Visible)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFT1_TransfereAsSelecionadasEMostraAsRecusadas()
        ' Contract 97071 gets two rides: QRU 871005 worth 50,00 and QRU 871003 worth 30,00.
        SCorridasEletronicas(97071, 0, 871005, 871003)
        Dim wFrm = FAbrir(Of FRMCRFT1)("TSMCRFT1")
        Try
            ProgramaFixture.FResponder(Sub()
                wFrm.ContratoTxt.Text = ""
                ' AddDays(1 - Today.Day) moves back to day 1; on the 17th, for example, that is
                ' AddDays(-16). The search therefore covers the month so far.
                wFrm.DePkr.Value = Today.AddDays(1 - Today.Day) : wFrm.AtePkr.Value = Today
                ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                SCelula(wFrm.DvwContratos, wFrm.DvwContratos.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("CT").Value) = 97071).Index, True)
            End Sub)
            Assert.Equal(2, wFrm.DvwCorridas.RowCount)
            ' The total is 2 rides, 50,00 + 30,00 = 80,00.
            Assert.Equal("Cliente 97071|2 corrida(s) / R$ 80,00", $"{wFrm.NomeTxt.Text}|{wFrm.TotalTxt.Text}")
            ' Only the row selected: under Mono SelectAll (none selected = all) selects no rows
            ProgramaFixture.FResponder(Sub()
                wFrm.DvwCorridas.ClearSelection()
                ' Picks the row by QRU, because the grid's row order is not fixed by the test.
                wFrm.DvwCorridas.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("QRU").Value) = 871003).Selected = True
                ProgramaFixture.SClicar(wFrm.TransferirBtn)
            End Sub)
            ' The transferred ride goes to situation 3 and records the user "Demo".
            Assert.Equal("3|Demo", FCrf(871003, "CrfSituacao, '|', CrfUsuarioDep"))
            ' The other ride stays in situation 2 and becomes the only row left in the grid.
            Assert.Equal("2|1|871005", $"{FCrf(871005, "CrfSituacao")}|{wFrm.DvwCorridas.RowCount}|{wFrm.DvwCorridas("QRU", 0).Value}")
            ' A ride changed after the search keeps the procedure's reason
            FEscalar("update TB_CRF set CrfSituacao=5 where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=871005")
            ProgramaFixture.FResponder(Sub()
                wFrm.DvwCorridas.Rows(0).Selected = True
                ProgramaFixture.SClicar(wFrm.TransferirBtn)
            End Sub)
            ' The grid's status column shows the refusal returned for the ride changed behind the
            ' form.
            Assert.StartsWith("Corrida não finalizada", FTexto(wFrm.DvwCorridas("status", 0).Value, 0))
            ' The refused ride keeps situation 5 and has no user recorded, so the transfer wrote
            ' nothing.
            Assert.Equal("5|", FCrf(871005, "CrfSituacao, '|', CrfUsuarioDep"))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>FRMCRFL1's Load ends at HorarioEVersaoCorretos: its jobs run the screen's SQL as it formats it.</summary>
    Private Shared Function FSqlCrfl1(wCampo As String, ParamArray aValores As Object()) As Integer
        ' The form is only constructed, never shown, so reading its SQL runs none of its Load
        ' work.
        Using wFrm As New FRMCRFL1
            ' wCampo names a private string-array field. Element 0 is the format string.
            Dim aSql = CType(GetType(FRMCRFL1).GetField(wCampo, BF).GetValue(wFrm), String())
            ' vbCrLf becomes {0}, and the caller's values become {1} onward. The scalar the SQL
            ' returns, a row count in these tests, is converted to Integer.
            Return FInteiro(FSqlExecuteScalar(String.Format(aSql(0), {CObj(vbCrLf)}.Concat(aValores).ToArray)))
        End Using
    End Function

    <Fact>
    Public Sub FRMCRFL1_ClassificaPeloValorELiberaOuBloqueia()
        ' One driver for prefix 703 serves as the unit (matricula) of all three rides.
        Dim wMtr = FMotorista(703)
        ' 873005 is worth 50,00 and 873015 is worth 150,00 under contract 97073. 874020, worth
        ' 200,00, goes under 97074.
        SCorridasEletronicas(97073, wMtr, 873005, 873015)
        SCorridasEletronicas(97074, wMtr, 874020)
        ' Load: mínimo 1,00, máximo 100,00, 97074 sem limite, WHERE adicional
        Assert.Equal(3, FSqlCrfl1("aUpdateCrf", FSqlNumeric(1D), FSqlNumeric(100D), FSqlData(Today.AddDays(-45)), FSqlStr("Demo"), " or CrfContrato in (97074)", " and CrfContrato in (97073, 97074)"))
        ' With a range of 1,00 to 100,00, 50,00 becomes -2 and 150,00 becomes -1. 200,00 also
        ' becomes -2 because 97074 was passed without a limit. All three move to situation 3 under
        ' "Demo".
        Assert.Equal("-2|3|Demo -1|3|Demo -2|3|Demo", String.Join(" ", {873005, 873015, 874020}.Select(Function(q) FCrf(q, "CrfDeposito, '|', CrfSituacao, '|', CrfUsuarioDep"))))
        ' LIBERAR a bloqueada, de novo (já liberada: nada), BLOQUEAR a liberada
        Assert.Equal("1 0 1", String.Join(" ", {({873015, "L"}), ({873015, "L"}), ({873005, "B"})}.Select(Function(a) FSqlCrfl1("aLiberarOuBloquearCrf", FSqlNumeric(1), FSqlNumeric(1), FSqlNumeric(a(0)), FSqlStr(a(1))))))
        ' After releasing 873015 and blocking 873005, their deposit markers are swapped: 873005 is
        ' -1 and 873015 is -2.
        Assert.Equal("-1 -2", FCrf(873005, "CrfDeposito") & " " & FCrf(873015, "CrfDeposito"))
    End Sub

    <Fact>
    Public Sub FRMDPTI1_PesquisaEletronicaSomaAsLiberadasPorMotorista()
        ' The driver's identity is the "matr" value expected in the summary.
        Dim wMtr = FMotorista(704)
        SCorridasEletronicas(97076, wMtr, 876010, 876020)
        ' Marks both rides of contract 97076 as deposit -2 and situation 3, the released state
        ' that the electronic search totals.
        FEscalar("update TB_CRF set CrfDeposito=-2, CrfSituacao=3 where CrfContrato=97076")
        Dim wFrm = FAbrirRd(0)
        Try
            ProgramaFixture.FResponder(Sub()
                ' Both dates are today, matching the CrfData that SCorridasEletronicas gave the
                ' rides.
                wFrm.EletronicoDePkr.Value = Today : wFrm.EletronicoAtePkr.Value = Today
                wFrm.EletronicoContratosTxt.Text = "97076"
                ProgramaFixture.SClicar(wFrm.EletronicoPesquisarBtn)
                ' Double-clicking the only summary row lists its rides in DvwEletronicoCorridas.
                SCelula(wFrm.DvwEletronicoResumo, 0, True)
            End Sub)
            Assert.Equal(1, wFrm.DvwEletronicoResumo.RowCount)
            ' 876010 and 876020 are worth 100,00 and 200,00, giving a quantity of 2 and a value of
            ' 300,00 for one driver.
            Assert.Equal($"{wMtr}|2|300,00|2", $"{wFrm.DvwEletronicoResumo("matr", 0).Value}|{wFrm.DvwEletronicoResumo("qt", 0).Value}|{wFrm.DvwEletronicoResumo("valor", 0).Value}|{wFrm.DvwEletronicoCorridas.RowCount}")
            ' With released rides listed, depositing is allowed.
            Assert.True(wFrm.EletronicoDepositarBtn.Enabled)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDPTI1_ImagensDoRdGravamOValorDaImagem()
        Dim wRd = FNovoRd()
        ' An image of 100,00 linked to the RD. Its id, wRd + 9000000, keeps it distinct per RD.
        FEscalar("insert TB_IBL (IblId, IblDeposito, IblVrCorrida) values (@p0 + 9000000, @p0, 100.00)", wRd)
        Dim wFrm = FAbrirRd(wRd)
        Try
            ProgramaFixture.FResponder(Sub()
                ProgramaFixture.SClicar(wFrm.BoletosImagensBtn)
                ' The current cell picks the image row whose value ValorImagemBtn writes.
                wFrm.DvwImagens.CurrentCell = wFrm.DvwImagens("valor", 0)
                wFrm.ValorImagemTxt.Text = "95,50"
                ProgramaFixture.SClicar(wFrm.ValorImagemBtn)
            End Sub)
            ' 95,50 typed with a comma is stored as 95.5.
            Assert.Equal(95.5D, Fdecimal(FEscalar("select IblVrCorrida from TB_IBL where IblId=@p0", wRd + 9000000)))
            ' IdImagemTxt shows the edited image's id, and the status confirms the write.
            Assert.Equal($"{wRd + 9000000}|Valor da imagem gravado", $"{wFrm.IdImagemTxt.Text}|{wFrm.StatusTxt.Text}")
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>A conveniada typed by its name: the only client found becomes the RD's depositor.</summary>
    <Fact>
    Public Sub FRMDPTI1_ConveniadaPeloNomeViraODepositante()
        ' CldConveniada 1 makes this client findable as a conveniada. Its name is unique to this
        ' test.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldCidade, CldEstado, CldConveniada, CldSituacao) values (97079, 1, 'Conveniada Pelo Nome', 'Santos', 'SP', 1, 1)")
        Dim wFrm = FAbrirRd(0)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                ' Index 2 of TpDepositanteCbx is the depositor type under which the name is
                ' searched.
                wFrm.TpDepositanteCbx.SelectedIndex = 2
                wFrm.DepositanteTxt.Text = "Conveniada Pelo Nome"
                ' Raises the protected OnLostFocus by reflection, running the field's lookup as if
                ' the user had left it.
                GetType(Control).GetMethod("OnLostFocus", BF).Invoke(wFrm.DepositanteTxt, {EventArgs.Empty})
            End Sub)
            ' The name is replaced by contract 97079 in both fields, and the name field turns
            ' light green once the only match is taken.
            Assert.True($"97079|97079|{Color.LightGreen}" = $"{wFrm.DepositanteTxt.Text}|{wFrm.DptMatriculaTxt.Text}|{wFrm.DptNomeTxt.BackColor}", String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>With the option to block contracts that have a DmcPrestador 0 row, showing such a contract's invoicing row refuses its invoice.</summary>
    <Fact>
    Public Sub FRMDPTI1_ContratoSemPrestadorNaoFatura()
        ' The client exists, but its only TB_DMC row has DmcPrestador 0, the case that the
        ' blocking option refuses.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (97078, 1, 'Cliente Sem Prestador', 1)")
        ' The start date '2000-01-01' makes this row cover any current date.
        FEscalar("insert TB_DMC (DmcPrestador, DmcContrato, DmcInicio, DmcTxCorridaCli) values (0, 97078, '2000-01-01', 0)")
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfSituacao, CrfFormaPagto, CrfVrCorrida, CrfDeposito, CrfDtHrDeposito, CrfData)" &
                 " values (1, 1, 878001, 97078, 3, 2, 50.00, 1, sysdatetime(), convert(date, sysdatetime()))")
        Dim wFrm = FAbrirRd(0)
        Try
            ' The private flag is set after the form has opened, so the check applies to the
            ' totals computed next.
            GetType(FRMDPTI1).GetField("BloquearGeracaoDeFaturasParaContratosSemPrestador", BF).SetValue(wFrm, True)
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                ' TotalizarPor(False) fills DvwResumo, including the row of contract 97078 with
                ' its 50,00 ride.
                GetType(FRMDPTI1).GetMethod("TotalizarPor", BF).Invoke(wFrm, {False})
                SCelula(wFrm.DvwResumo, wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("contrato").Value) = 97078).Index)
            End Sub)
            Assert.Contains(lMsg, Function(m) m.Contains("Este contrato não pode ser faturado"))
            ' Besides the message, the invoice button stays disabled for this contract.
            Assert.False(wFrm.GerarFaturaBtn.Enabled)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>RD wRd searched and a new ride typed in it: QRU, contract, value 25, prefix and today's date, each checked as it loses the focus.</summary>
    Private Shared Sub SDigitarCorrida(wFrm As FRMDPTI1, wRd As Integer, wQru As String, wContrato As String, wPrefixo As String)
        ' The RD is searched first, so the new ride belongs to it when NovoBoletoBtn opens the
        ' entry.
        wFrm.DepositoTxt.Text = wRd.ToString
        ProgramaFixture.SClicar(wFrm.DepositoPesquisarBtn) : ProgramaFixture.SClicar(wFrm.NovoBoletoBtn)
        ' Fields are filled in this order because each check runs as its field loses focus. The
        ' date uses dd/MM/yyyy, for example 05/03/2024.
        For Each wCampo In {(wFrm.CrfQruTxt, wQru), (wFrm.CrfContratoTxt, wContrato), (wFrm.CrfVrCorridaTxt, "25"), (wFrm.CrfPrefixoTxt, wPrefixo), (wFrm.CrfDataTxt, $"{Today:dd/MM/yyyy}")}
            wCampo.Item1.Text = wCampo.Item2
            ' OnLostFocus is protected, so it is invoked through reflection on each text box.
            GetType(Control).GetMethod("OnLostFocus", BF).Invoke(wCampo.Item1, {EventArgs.Empty})
        Next
    End Sub

    ''' <summary>A ride typed in a unit's RD with the prefix of the unit linked to it (MtrBarraMatricula) is saved by GravarCrf (what Gravar does after its licence check).</summary>
    <Fact>
    Public Sub FRMDPTI1_CorridaComPrefixoDaUnidadeVinculadaGrava()
        ' The client 97080 is the contract the typed ride refers to.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (97080, 1, 'Cliente Vinculada', 1)")
        ' The titular unit with prefix 7081. Its identity is the RD's matricula.
        Dim wMatricula = FInteiro(FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao) values ('Unidade Titular', 7081, 1) select scope_identity()"))
        ' Unit 7082 points to the titular unit through MtrBarraMatricula, and that link lets its
        ' prefix be used in the titular's RD.
        FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao, MtrBarraMatricula) values ('Unidade Vinculada', 7082, 1, @p0)", wMatricula)
        ' The RD belongs to prefix 7081. The ride below is typed with prefix 7082.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptPcBoletos) values (1, convert(date, sysdatetime()), @p0, 7081, 1, 1, 10.00) select scope_identity()", wMatricula))
        Dim wFrm = FAbrirRd(0)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                SDigitarCorrida(wFrm, wRd, "708001", "97080", "7082")
                GetType(FRMDPTI1).GetMethod("GravarCrf", BF).Invoke(wFrm, Nothing)
            End Sub)
            ' The ride is saved with prefix 7082 and CrfDeposito equal to the RD.
            Assert.True($"7082|{wRd}" = FTexto(FEscalar("select concat(CrfPrefixo, '|', CrfDeposito) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=708001"), 0), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>In an RD with images, a ride typed with a value other than its image's, confirmed, changes the image's value (GravarCrf, after Gravar's licence check).</summary>
    <Fact>
    Public Sub FRMDPTI1_CorridaComOutroValorAlteraOValorDaImagem()
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (97083, 1, 'Cliente Imagem', 1)")
        Dim wMatricula = FInteiro(FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao) values ('Unidade Imagem', 7083, 1) select scope_identity()"))
        ' DptComImagens 1 marks the RD as having images, so a typed ride is compared with its
        ' image.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptPcBoletos, DptComImagens) values (1, convert(date, sysdatetime()), @p0, 7083, 1, 1, 10.00, 1) select scope_identity()", wMatricula))
        ' The image's value is 20,00, and SDigitarCorrida types 25.
        FEscalar("insert TB_IBL (IblId, IblDeposito, IblVrCorrida) values (@p0 + 9100000, @p0, 20.00)", wRd)
        Dim wFrm = FAbrirRd(0)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                SDigitarCorrida(wFrm, wRd, "708301", "97083", "7083")
                ' The image id and its 20,00 value are set as if the image had been chosen.
                wFrm.IdImagemTxt.Text = (wRd + 9100000).ToString : wFrm.ValorImagemTxt.Text = "20,00"
                GetType(FRMDPTI1).GetMethod("GravarCrf", BF).Invoke(wFrm, Nothing)
            End Sub, wBotao:=DialogResult.Yes)
            ' The confirmation answered with Yes makes GravarCrf overwrite the image value with
            ' the ride's 25.
            Assert.True(25D = Fdecimal(FEscalar("select IblVrCorrida from TB_IBL where IblId=@p0", wRd + 9100000)), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDPTI2_ConfereVouchersSalvaERetoma()
        ' The file name carries the contract number, and FRMDPTI2 saves and resumes its progress
        ' there.
        Dim wArquivo = IO.Path.Combine(wpPastaDocumentos, "Conferencia.97075.txt")
        ' Deleting first makes the first pass start without saved progress.
        IO.File.Delete(wArquivo)
        For Each aDigitados In {({"155056", "1"}), ({"99012"})}
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                ' as FRMDPTI1's ConferenciaBtn fills it
                Dim wFrm As New FRMDPTI2 With {.wArquivo = wArquivo}
                ' Two lines to confirm: value 15,50 with voucher 56, and value 9,90 with voucher
                ' 12.
                wFrm.aConferirTxt.Text = $"0015,50 56{vbCrLf}0009,90 12{vbCrLf}"
                wFrm.Show()
                For Each wDigitado In aDigitados
                    wFrm.ValorVoucherTxt.Text = wDigitado : ProgramaFixture.SClicar(wFrm.VerificarBtn)
                Next
                ' The form may already have closed itself after a successful check, so Close runs
                ' only while it exists.
                If Not wFrm.IsDisposed Then wFrm.Close()
            End Sub)
            If aDigitados.Length = 2 Then
                Assert.Contains(lMsg, Function(m) m.Contains("Valor/voucher não encontrado"))
                ' The saved file holds the unconfirmed line before the "|" and the line confirmed
                ' by 155056 after it.
                Assert.Equal($"0009,90 12{vbCrLf}|0015,50 56{vbCrLf}", IO.File.ReadAllText(wArquivo))
            Else
                Assert.Contains(lMsg, Function(m) m.Contains("Verificação concluída com sucesso"))
                ' The second pass resumes from the saved file, confirms the last line and removes
                ' the file once all lines are checked.
                Assert.False(IO.File.Exists(wArquivo))
            End If
        Next
    End Sub
End Class
