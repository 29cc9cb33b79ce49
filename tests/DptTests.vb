''' <summary>Menu RDs (T02): FRMDPTI1 (RDs) and FRMDPTI3 (liberação por imagem), opened as the menu opens them.</summary>
<Collection("Programa")>
Public Class DptTests

    ''' <summary>The screen's MDI parent is never shown in tests, so its buttons are clicked as Click would.</summary>
    Private Shared Sub SClicar(wBotao As Button)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wBotao, {EventArgs.Empty})
    End Sub

    Private Shared Sub Configurar(wChave As String, wValor As String)
        ProgramaFixture.FEscalar("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wChave)
        FOcrInsert(wChave, wValor)
    End Sub

    ''' <summary>
    ''' An RD of the unit of prefix 701 with vouchers of 100,00 (505) and the fee of 10,00 (105)
    ''' posted, and one ride of 100,00 (QRU 800000 + RD number) in it.
    ''' </summary>
    Private Shared Function FNovoRd() As Integer
        Dim wRd = FInteiro(ProgramaFixture.FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptQtBoletosInf, DptVrBoletosInf, DptQtBoletos, DptVrBoletos, DptPcBoletos, DptTxBoletos, DptVrDeposito)" &
                                                    " values (1, convert(date, sysdatetime()), 7001, 701, 1, 1, 1, 100.00, 1, 100.00, 10.00, 10.00, 90.00) select scope_identity()"))
        ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa) values (@p0, sysdatetime(), 100.00, 505, 1, 1)", wRd)
        ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa) values (@p0, sysdatetime(), 10.00, 105, 1, 1)", wRd)
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfEmitente, CrfVrCorrida, CrfVrDepositado, CrfPcTaxa, CrfVrTaxa, CrfContrato, CrfPrefixo, CrfData)" &
                                 " values (1, 1, @p0, @p1, 3, 1, 100.00, 100.00, 10.00, 10.00, 1, 701, convert(date, sysdatetime()))", 800000 + wRd, wRd)
        Return wRd
    End Function

    ''' <summary>Opens FRMDPTI1 from its menu item (wRd > 0: and the RD wRd in it), answering every message box.</summary>
    Private Shared Function FAbrirRd(wRd As Integer) As FRMDPTI1
        Configurar("Faturar por qual período?", "DATA DEPÓSITO")
        Dim wFrm As FRMDPTI1 = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                  wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI1"), FRMDPTI1)
                                                  If wRd = 0 Then Exit Sub
                                                  wFrm.DepositoTxt.Text = wRd.ToString
                                                  SClicar(wFrm.DepositoPesquisarBtn)
                                              End Sub)
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        If wRd > 0 Then Assert.StartsWith($"RD {wRd}: 1 corridas", wFrm.StatusTxt.Text)
        Return wFrm
    End Function

    <Fact>
    Public Sub FRMDPTI1_ListaAbreEAuditaUmRd()
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(0)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                  wFrm.PrefixoConveniadaDataCbx.SelectedIndex = 1
                                                  wFrm.PrefixoConveniadaTxt.Text = "701"
                                                  SClicar(wFrm.DepositoPesquisarBtn)
                                              End Sub)
        Dim lRds = wFrm.DvwDepositos.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) $"{r.Cells("depósito").Value}:{r.Cells("prefixo").Value}").ToList
        Assert.Contains($"{wRd}:701", lRds)
        Assert.All(lRds, Sub(r) Assert.EndsWith(":701", r))
        lMsg = ProgramaFixture.FResponder(Sub()
                                              wFrm.DepositoTxt.Text = wRd.ToString
                                              SClicar(wFrm.DepositoPesquisarBtn)
                                              SClicar(wFrm.AuditarBtn)
                                          End Sub)
        Assert.Equal((800000 + wRd).ToString, wFrm.DvwBoletos("qru", 0).Value.ToString)
        Assert.Equal(2, wFrm.DvwLancamentos.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.Contains("saldo R$ 90,00", wFrm.StatusTxt.Text)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI1_CreditarDebitarLancaOHistoricoNoRd()
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=931) insert TB_HTR (HtrHistorico, HtrDescricao, HtrGrupo) values (931, 'Crédito teste', 'F')")
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(wRd)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                  wFrm.CreditarDebitarCbx.SelectedItem = "931-Crédito teste"
                                                  wFrm.CreditarDebitarTxt.Text = "12,34"
                                                  SClicar(wFrm.CreditarDebitarBtn)
                                              End Sub)
        Assert.Equal(12.34D, Fdecimal(ProgramaFixture.FEscalar("select sum(LdpValor) from TB_LDP where LdpDeposito=@p0 and LdpHistorico=931 and LdpSituacao=1", wRd)))
        Assert.Contains("saldo R$ 77,66", wFrm.StatusTxt.Text)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI1_RetirarBoletosTiraACorridaDoRd()
        Dim wRd = FNovoRd()
        Dim wFrm = FAbrirRd(wRd)
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                  wFrm.DvwBoletos.Rows(0).Selected = True
                                                  SClicar(wFrm.RetirarBoletoDeRdBtn)
                                              End Sub)
        Assert.Equal(2, FInteiro(ProgramaFixture.FEscalar("select CrfSituacao from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0 and CrfDeposito is null", 800000 + wRd)))
        Assert.Equal("0|0.00", FTexto(ProgramaFixture.FEscalar("select ltrim(str(DptQtBoletos))+'|'+ltrim(str(DptVrDeposito, 10, 2)) from TB_DPT where DptDeposito=@p0", wRd)))
        Assert.Equal(0, wFrm.DvwBoletos.RowCount)
        wFrm.Close()
    End Sub

    <Fact>
    Public Sub FRMDPTI3_AbreComPerfisEFormasDePagamento()
        Configurar("FRMDPTI3-perfis", "1|2|3|4")
        Dim wFrm As FRMDPTI3 = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI3"), FRMDPTI3))
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Assert.Equal(5, wFrm.PerfilCbx.Items.Count)
        Assert.Equal("8-BoletoEletronico", wFrm.CrfFormaPagtoCbx.Items(8).ToString)
        wFrm.Close()
    End Sub
End Class
