Imports System.IO

''' <summary>
''' Jobs that failed here only because Mono's Windows Forms differs from Windows, each
''' through the screen's own code as the menu opens it (contracts, QRUs, accounts 916xxx).
''' </summary>
<Collection("Programa")>
Public Class MonoTests

    ''' <summary>
    ''' Non-public instance members are needed to reach the protected WndProc and On… methods of
    ''' controls.
    ''' </summary>
    Private Shared ReadOnly BF As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ' ---- 1. A grid column read under the case the select gives it (FRMCRFI5: "contrato") ----

    <Fact>
    Public Sub FRMCRFI5_DuploCliqueNoContratoListaSuasCorridas()
        ' Two rides of contract 916011 fall in June 1999, on or after the 1 June set in DataDePkr
        ' below.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfData, CrfVrCorrida, CrfSituacao, CrfPrefixo) values (1, 9, 916011001, 916011, '1999-06-10', 25.00, 2, 716), (1, 9, 916011002, 916011, '1999-06-12', 35.00, 2, 716)")
        Dim wFrm As FRMCRFI5 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI5"), FRMCRFI5))
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      wFrm.DataDePkr.Value = #6/1/1999#
                                                      ProgramaFixture.SClicar(wFrm.PesquisarQrusBtn)
                                                      ' The row is found by its contract value rather than
                                                      ' its position, and the cell is read under the
                                                      ' lower-case name "contrato".
                                                      Dim iLinha = wFrm.DvwContratos.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("contrato").Value) = 916011).Index
                                                      ' Invoking OnCellDoubleClick directly raises
                                                      ' CellDoubleClick just as a user's double click
                                                      ' would.
                                                      GetType(DataGridView).GetMethod("OnCellDoubleClick", BF).Invoke(wFrm.DvwContratos, {New DataGridViewCellEventArgs(0, iLinha)})
                                                  End Sub)
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            ' Rides are expected newest first: 916011002 (12 June) before 916011001 (10 June).
            Assert.Equal({916011002, 916011001}, wFrm.DvwDiversos.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(FInteiro(r.Cells("QRU").Value))).ToArray)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- 2. SelectAll selects every row (FRMCRFT1: no ride selected transfers them all) ----

    <Fact>
    Public Sub FRMCRFT1_SemSelecaoTransfereTodasAsCorridas()
        ProgramaFixture.FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (916021, 1, 'Cliente 916021', 1)")
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfData, CrfVrCorrida, CrfSituacao, CrfFormaPagto, CrfUnidade, CrfPrefixo, CrfEmpresa) values " &
                                 "(1, 1, 916021001, 916021, convert(date, sysdatetime()), 30, 2, 8, 0, 702, 1), (1, 1, 916021002, 916021, convert(date, sysdatetime()), 40, 2, 8, 0, 702, 1)")
        Dim wFrm As FRMCRFT1 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFT1"), FRMCRFT1))
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      ' Today.AddDays(1 - Today.Day) is the first of the
                                                      ' current month. On the 17th, for example, it adds
                                                      ' -16. Both rides, dated today, fall inside the
                                                      ' range.
                                                      wFrm.DePkr.Value = Today.AddDays(1 - Today.Day) : wFrm.AtePkr.Value = Today
                                                      wFrm.ContratoTxt.Text = "916021"
                                                      ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                                                      ' ClearSelection leaves no ride selected, the case
                                                      ' in which Transferir takes every row.
                                                      wFrm.DvwCorridas.ClearSelection()
                                                      ProgramaFixture.SClicar(wFrm.TransferirBtn)
                                                  End Sub, wBotao:=DialogResult.Yes)
            ' Both rides must reach situação 3 with the logged user recorded.
            Assert.Equal(2, FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfContrato=916021 and CrfSituacao=3 and CrfUsuarioDep='Demo'")))
            ' The confirmation text is among the answered dialogs, which proves the Yes was given
            ' to that question.
            Assert.Contains(lMsg, Function(m) m.Contains("Transfere as corridas selecionadas"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- 3. A column width below the minimum takes the minimum (FRMLDPI4: clicking an account) ----

    <Fact>
    Public Sub FRMLDPI4_CliqueNaContaListaSeusLancamentos()
        ' A single lançamento of 12,00 on account 916031, dated in May 2001, with situação 7.
        ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa, LdpNrFechamento, LdpCtaConta) values (0, '2001-05-10', 12.00, 1, 7, 916031, 1, 916031)")
        Dim wFrm As FRMLDPI4 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMLDPI4"), FRMLDPI4))
        Try
            ' The accounts list as Pesquisar (behind the licence check) leaves it: account and company.
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      ' The dates span all of May 2001, so the lançamento
                                                      ' is inside the range.
                                                      wFrm.DataDePkr.Value = #5/1/2001# : wFrm.DataAtePkr.Value = #5/31/2001# : wFrm.TodosRdb.Checked = True
                                                      FDvwFill(wFrm.DvwContas, JalviRenSql.Connection, "select LdpCtaConta[conta], LdpEmpresa[emp] from TB_LDP where LdpCtaConta=916031 group by LdpCtaConta, LdpEmpresa", "", True, False, True, "")
                                                      GetType(DataGridView).GetMethod("OnCellClick", BF).Invoke(wFrm.DvwContas, {New DataGridViewCellEventArgs(0, 0)})
                                                  End Sub)
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            ' Row count and value are joined into one string, so a failure shows both. N2 must
            ' give "12,00", which needs a culture with a comma as decimal separator.
            Assert.Equal("1|12,00", $"{wFrm.DvwLancamentos.RowCount}|{Fdecimal(wFrm.DvwLancamentos("valor", 0).Value):N2}")
            ' The obs column's width must equal its MinimumWidth, showing that a narrower width
            ' was raised to the minimum.
            Assert.Equal(wFrm.DvwLancamentos.Columns("obs").MinimumWidth, wFrm.DvwLancamentos.Columns("obs").Width)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ' ---- 4. A screen that closes itself in its Load closes alone (FRMPGPI3 without its permission) ----

    <Fact>
    Public Sub FRMPGPI3_SemPermissaoFechaSoATelaEOProgramaSegue()
        ' Master is saved so the Finally block can restore this global setting for the tests that
        ' follow.
        Dim cMdi = SolnoLor.My.MyProject.Forms.MDIPrincipal, wMaster = Master
        ' The child count is taken before opening, because a form that closes itself in Load must
        ' not remain as an MDI child.
        Dim wAntes = cMdi.MdiChildren.Length
        Master = False
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      MDIPrincipal.AbrirForm(cMdi, "TSMPGPI3")
                                                      ' DoEvents lets any queued close run before the
                                                      ' checks.
                                                      Application.DoEvents()
                                                  End Sub)
            Assert.False(cMdi.IsDisposed, String.Join(" / ", lMsg))
            ' The shared connection must still be open after the screen closed itself.
            Assert.Equal(ConnectionState.Open, JalviRenSql.Connection.State)
            Assert.Equal(wAntes, cMdi.MdiChildren.Length)
        Finally
            Master = wMaster
        End Try
    End Sub

    ' ---- 5. Paths from Mono's file dialogs ("/") (FRMNFEC1 reads the prefeitura's return file) ----

    <Fact>
    Public Sub FRMNFEC1_LeOArquivoDeRetornoEscolhidoNoDialogo()
        Dim wPasta = Path.Combine(Path.GetTempPath(), "solnolor-testes", "nfec1-916051")
        Directory.CreateDirectory(wPasta)
        Dim wArquivo = Path.Combine(wPasta, "retorno.txt")
        ' The file holds a header, one record of type 3 and a trailer, and no NF record at all.
        File.WriteAllLines(wArquivo, {"10011234567820240101" & "20240131", "3 registro de outro tipo", "9 rodape"})
        Dim wFrm As FRMNFEC1 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMNFEC1"), FRMNFEC1))
        Try
            ' The file dialog is answered with wArquivo, whose path uses "/" separators on Mono.
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ArquivoNfsPrefeituraBtn), wArquivo:=wArquivo)
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            ' The grid must show two rows, the first with Obs "tipo de registro não previsto".
            Assert.Equal("2|tipo de registro não previsto", $"{wFrm.Dvw.RowCount}|{wFrm.Dvw("Obs", 0).Value}")
            Assert.Contains(lMsg, Function(m) m.Contains("Arquivo sem nenhuma NF"))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ' The recursive delete removes the folder together with the return file.
            Directory.Delete(wPasta, True)
        End Try
    End Sub

    ' ---- 6. Header cells raise CellClick/CellDoubleClick, as on Windows ----

    ''' <summary>The left button pressed and released at wX, wY of the grid as X hands it to Mono, twice for a double click.</summary>
    Friend Shared Sub SClicarDvw(wDvw As DataGridView, wX As Integer, wY As Integer)
        ' &H201, &H202, &H203, &H202 are the Win32 left-button down, up, double-click and up
        ' messages, in the order Windows delivers a double click.
        For Each wMsg In {&H201, &H202, &H203, &H202}
            ' wParam is 1 (MK_LBUTTON) while the button is down and 0 on release. lParam packs y
            ' into the high word and x into the low word, so (5, 5) becomes &H50005.
            GetType(Control).GetMethod("WndProc", BF).Invoke(wDvw, {Message.Create(wDvw.Handle, wMsg, New IntPtr(If(wMsg = &H202, 0, 1)), New IntPtr(wY << 16 Or wX))})
        Next
    End Sub

    <Fact>
    Public Sub FRMCRFI7_DuploCliqueNoCantoDosPendentesImprimeALista()
        ' The ride is inserted with situação 3 and dated today, so the Pendentes list includes it.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfData, CrfVrCorrida, CrfContrato, CrfSituacao, CrfCc, CrfPrefixo) values (1, 7, 916061001, @p0, 41, 5555, 3, @p1, 716)", Today, $"{Today:dd/MM/yyyy} (previsão)")
        Dim wFrm As FRMCRFI7 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI7"), FRMCRFI7))
        Try
            ' Earlier exported lists are removed first, so finding exactly one file afterwards
            ' proves this double click wrote it.
            For Each wVelho In Directory.GetFiles(wpPastaDocumentos, "Wappa-Pagamentos_pendentes*.html") : File.Delete(wVelho) : Next
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      ProgramaFixture.SClicar(wFrm.PendentesBtn)
                                                      ' Point (5, 5) falls in the top-left corner cell,
                                                      ' where the row-header and column-header areas meet.
                                                      SClicarDvw(wFrm.DvwPendentes, 5, 5)
                                                  End Sub)
            Dim aArquivos = Directory.GetFiles(wpPastaDocumentos, "Wappa-Pagamentos_pendentes*.html")
            Assert.True(aArquivos.Length = 1, String.Join(" / ", lMsg))
            ' The QRU 916061001 is expected in the exported HTML with dot thousands separators.
            Assert.Contains("916.061.001", File.ReadAllText(aArquivos(0)))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI2_DuploCliqueNoCabecalhoListaTodosOsContratos()
        ProgramaFixture.FEscalar("insert EvraVexPet.dbo.vwPet (nrChamado, nrContrato, dsCliente, cdStatus, dsSiglaMoto, dtInicio, vlChamado, cdFormaPagamento) values (916071001, '916071', 'Cliente A', 1, '701', '1999-06-10', 20, 1), (916071002, '916072', 'Cliente B', 1, '702', '1999-06-11', 30, 1)")
        ' The value taken here is passed back to FConexoesEvraVex in Finally, so the test leaves
        ' that state as it found it.
        Dim aAntes = DadosIniciaisTests.FConexoesEvraVex()
        Dim wFrm As FRMCRFI2 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI2"), FRMCRFI2))
            lMsg.AddRange(ProgramaFixture.FResponder(Sub()
                                                         wFrm.PeriodoDePkr.Value = #6/1/1999# : wFrm.PeriodoAtePkr.Value = #6/30/1999#
                                                         ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                                                         ' x is 10 pixels into the first column and y is 5
                                                         ' pixels into the column-header row, so the double
                                                         ' click lands on a header cell rather than on a
                                                         ' contract row.
                                                         SClicarDvw(wFrm.DvwContratos, wFrm.DvwContratos.GetColumnDisplayRectangle(0, False).X + 10, 5)
                                                     End Sub))
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            ' Units 701 and 702 belong to two different contracts. Seeing both proves the header
            ' double click lists all contracts instead of a single one.
            Assert.Equal({"701", "702"}, wFrm.DvwUnidades.Rows.Cast(Of DataGridViewRow).Select(Function(r) FTexto(r.Cells("unidade").Value, 0)).ToArray)
        Finally
            If wFrm IsNot Nothing Then ProgramaFixture.SFechar(wFrm)
            DadosIniciaisTests.FConexoesEvraVex(aAntes)
        End Try
    End Sub

End Class
