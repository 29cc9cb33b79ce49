''' <summary>Menu Financeiro (T07): contas a pagar (FRMLDPI1, FRMLDPP1) e corridas faturadas não depositadas (FRMCRFC5), abertas como o menu as abre.</summary>
<Collection("Programa")>
Public Class FinanceiroTests

    ''' <summary>
    ''' The screen is opened inside FResponder so dialogs shown while it loads are answered. A
    ''' screen that closed itself while loading is disposed, which fails the assertion with the
    ''' collected texts. CType throws if the screen is not a T.
    ''' </summary>
    Private Shared Function FAbrir(Of T As Form)(wTsm As String) As T
        Dim wFrm As Form = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = ProgramaFixture.FAbrir(wTsm))
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Return CType(wFrm, T)
    End Function

    ''' <summary>Um favorecido (TB_PFJ) e um crédito em conta (histórico 201) dele, de hoje, na situação dada; devolve o lançamento.</summary>
    Private Shared Function FLancamento(wCadastro As Integer, wSituacao As Integer, wValor As Decimal) As Integer
        ' Launches of this cadastro are deleted before the person row they point to, then both are
        ' re-created.
        ProgramaFixture.FEscalar("delete TB_LDP where LdpCadastro=@p0", wCadastro)
        ProgramaFixture.FEscalar("delete TB_PFJ where PfjCadastro=@p0", wCadastro)
        ' The CPF inserted here is used again as the PIX key of the launch below.
        ProgramaFixture.FEscalar("insert TB_PFJ (PfjCadastro, PfjNome, PfjPessoa, PfjCpfCnpj) values (@p0, @p1, 1, 11144477735)", wCadastro, $"Favorecido {wCadastro}")
        ' The credit uses histórico 201, company 1 and deposit 1. scope_identity returns the new
        ' LdpLancamento.
        Return CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCadastro, LdpEmpresa, LdpSituacao, LdpTipoPix, LdpChavePix, LdpDeposito) values (@p0, @p1, 201, @p2, 1, @p3, 23, '11144477735', 1); select scope_identity()",
                                             Today, wValor, wCadastro, wSituacao))
    End Function

    ''' <summary>
    ''' A pending credit found by cadastro is released. The grid says "ok", the row moves to
    ''' situation 2, and LdpLiberadoPor records the session's user, "Demo".
    ''' </summary>
    <Fact>
    Public Sub FRMLDPI1_PesquisaPorCadastroELiberaOPagamento()
        Dim wLancamento = FLancamento(91101, 1, 150.25D)
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            ' The combo index is set to the enum value, which relies on the combo listing the
            ' situations in the enum's order.
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pendente
            wFrm.CadastroTxt.Text = "91101"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal(1, wFrm.DvwPagamentos.RowCount)
            Assert.Equal(wLancamento, CInt(wFrm.DvwPagamentos("lançamento", 0).Value))
            ' Release acts on the selected rows, so the only row is selected first.
            wFrm.DvwPagamentos.Rows(0).Selected = True
            ' AddRange keeps the search texts together with the release texts for any later
            ' failure message.
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.LiberarBtn)))
            Assert.Equal("ok", wFrm.DvwPagamentos("obs", 0).Value)
            Assert.Equal(2, CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLancamento)))
            Assert.Equal("Demo", ProgramaFixture.FEscalar("select LdpLiberadoPor from TB_LDP where LdpLancamento=@p0", wLancamento))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Um motorista (TB_MTR) de prefixo wPrefixo e um crédito em conta (201) dele do RD wDeposito, na situação dada; devolve o lançamento.</summary>
    Private Shared Function FCreditoMotorista(wPrefixo As Integer, wDeposito As Integer, wSituacao As Integer, wValor As Decimal) As Integer
        ' Launches of the deposit and drivers of the prefix are cleared before re-creating them,
        ' so each call starts from one driver and one credit.
        ProgramaFixture.FEscalar("delete TB_LDP where LdpDeposito=@p0", wDeposito)
        ProgramaFixture.FEscalar("delete TB_MTR where MtrPrefixo=@p0", wPrefixo)
        ' The driver has bank 341 and an account. The later grid assertion on the bank column
        ' reads this 341. scope_identity returns the matrícula used by the credit.
        Dim wMatricula = CInt(ProgramaFixture.FEscalar("insert TB_MTR (MtrPrefixo, MtrEmpresa, MtrNome, MtrBanco, MtrAgencia, MtrConta, MtrContaDv, MtrTipoConta, MtrCpfCnpj, MtrPessoa, MtrSituacao) values (@p0, 1, @p1, 341, 1234, 56789, '1', 1, 11144477735, 1, 1); select scope_identity()", wPrefixo, $"Motorista {wPrefixo}"))
        Return CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpMatricula, LdpPrefixo, LdpEmpresa, LdpSituacao, LdpDeposito) values (@p0, @p1, 201, @p2, @p3, 1, @p4, @p5); select scope_identity()",
                                             Today, wValor, wMatricula, wPrefixo, wSituacao, wDeposito))
    End Function

    ''' <summary>
    ''' Company index 1 and the given situation are chosen. The prefix box is enabled before its
    ''' text is set. The search must return exactly one row.
    ''' </summary>
    Private Shared Sub SPesquisarPrefixo(wFrm As FRMLDPP1, wPrefixo As Integer, wSituacao As Integer)
        wFrm.EmpresaCbx.SelectedIndex = 1
        wFrm.SituacaoCbx.SelectedIndex = wSituacao
        wFrm.PrefixoTxt.Enabled = True
        wFrm.PrefixoTxt.Text = wPrefixo.ToString
        Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
        Assert.True(wFrm.DvwPagamentos.RowCount = 1, String.Join(" / ", lMsg))
    End Sub

    ''' <summary>
    ''' A pending driver credit is found by prefix, shows the driver's bank, and moves to situation
    ''' 2 when released.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPP1_PesquisaPorPrefixoELiberaOCredito()
        Dim wLancamento = FCreditoMotorista(9111, 911101, LDP.ELdpSituacao.Pendente, 80D)
        Dim wFrm = FAbrir(Of FRMLDPP1)("TSMLDPP1")
        Try
            SPesquisarPrefixo(wFrm, 9111, LDP.ELdpSituacao.Pendente)
            Assert.Equal(wLancamento, CInt(wFrm.DvwPagamentos("lançamento", 0).Value))
            Assert.Equal(341, CInt(wFrm.DvwPagamentos("banco", 0).Value))
            wFrm.DvwPagamentos.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.LiberarBtn))
            Assert.Equal(2, CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLancamento)))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Releasing a credit still awaiting its remittance returns the fee launched on the same
    ''' deposit to the credit.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPP1_LiberarCreditoAGerarRemessaDevolveATarifaAoCredito()
        Dim wLancamento = FCreditoMotorista(9112, 911201, LDP.ELdpSituacao.GerarRemessa, 97.5D)
        ' The fee is a launch of 2,50 with histórico 113 on deposit 911201, the credit's deposit.
        ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDeposito, LdpSituacao) values (@p0, 2.5, 113, 911201, 1)", Today)
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9112")
        ' Account 9112 is flagged for repasses and electronic payment. The screen then lists it in
        ' ContaCbx, where it is chosen by its text.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaNome, CtaRepasses, CtaComPgtoEletronico) values (9112, 1, 341, 'Repasses 9112', 1, 1)")
        Dim wFrm = FAbrir(Of FRMLDPP1)("TSMLDPP1")
        Try
            ' FindIndex gives -1 when the account is not listed, and a SelectedIndex of -1 leaves
            ' the combo with no selection.
            wFrm.ContaCbx.SelectedIndex = wFrm.ContaCbx.Items.Cast(Of Object).ToList.FindIndex(Function(c) c.ToString = "9112")
            SPesquisarPrefixo(wFrm, 9112, LDP.ELdpSituacao.GerarRemessa)
            wFrm.DvwPagamentos.Rows(0).Selected = True
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.LiberarBtn))
            ' 97,50 + 2,50 = 100,00. The fee row is gone and the credit is in situation 2.
            Assert.Equal(100D, CDec(ProgramaFixture.FEscalar("select LdpValor from TB_LDP where LdpLancamento=@p0", wLancamento)))
            Assert.Equal(2, CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLancamento)))
            Assert.Equal(0, CInt(ProgramaFixture.FEscalar("select count(1) from TB_LDP where LdpDeposito=911201 and LdpHistorico=113")))
        Finally
            wFrm.Close()
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9112")
        End Try
    End Sub

    ''' <summary>A prefix search after a summary search of all situations with "todos" lists only that prefix's credits.</summary>
    <Fact>
    Public Sub FRMLDPP1_PesquisaPorPrefixoDepoisDoResumoSoMostraOPrefixo()
        ' Two pending credits under different prefixes mean that a list showing both would betray
        ' a search that ignored the prefix.
        FCreditoMotorista(9115, 911501, LDP.ELdpSituacao.Pendente, 40D)
        FCreditoMotorista(9116, 911601, LDP.ELdpSituacao.Pendente, 60D)
        Dim wFrm = FAbrir(Of FRMLDPP1)("TSMLDPP1")
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            ' Situation index 0 with ExibirTodosChk checked is the summary search of all
            ' situations.
            wFrm.SituacaoCbx.SelectedIndex = 0
            wFrm.ExibirTodosChk.Checked = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.DvwResumo.RowCount > 0, String.Join(" / ", lMsg))
            ' SairBtn is clicked after the summary search. The prefix search that follows must
            ' still return only one row, 9115's, even though 9116 is also pending.
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.SairBtn))
            SPesquisarPrefixo(wFrm, 9115, 0)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>A confirmation that the database refuses (the entry was rejected elsewhere after the search) leaves the row awaiting the return.</summary>
    <Fact>
    Public Sub FRMLDPP1_ConfirmacaoRecusadaNaoMarcaOPagamentoComoPago()
        ' The credit awaits its return, with a bank and remittance set.
        Dim wLancamento = FCreditoMotorista(9117, 911701, LDP.ELdpSituacao.AguardandoRetorno, 50D)
        ProgramaFixture.FEscalar("update TB_LDP set LdpBanco=341, LdpRemessa=7 where LdpLancamento=@p0", wLancamento)
        Dim wFrm = FAbrir(Of FRMLDPP1)("TSMLDPP1")
        Try
            SPesquisarPrefixo(wFrm, 9117, LDP.ELdpSituacao.AguardandoRetorno)
            ' The database moves the row to 5 after the search, so the grid still shows 4 when
            ' Confirm is clicked.
            ProgramaFixture.FEscalar("update TB_LDP set LdpSituacao=5 where LdpLancamento=@p0", wLancamento)
            wFrm.DvwPagamentos.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ConfirmadoBtn))
            ' The row keeps situation AguardandoRetorno, and the message counts the refused row as
            ' "1 desconsiderado".
            Assert.True(CInt(wFrm.DvwPagamentos("situação", 0).Value) = LDP.ELdpSituacao.AguardandoRetorno, String.Join(" / ", lMsg))
            Assert.Contains(lMsg, Function(m) m.Contains("1 desconsiderado"))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Puts the current cell on wAtual's row, selects only wSelecionado's row and rejects: wSelecionado becomes 5, wAtual stays 4.</summary>
    Private Shared Sub SRejeitarOSelecionado(wDvw As DataGridView, wRejeitadoBtn As Button, wSelecionado As Integer, wAtual As Integer)
        ' Single throws unless exactly one row holds the launch number.
        Dim iSelecionado = wDvw.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("lançamento").Value) = wSelecionado).Index
        Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                  ' 1 - iSelecionado picks the other row, which
                                                  ' assumes the grid has exactly rows 0 and 1. With
                                                  ' the selected launch on row 0, the current cell
                                                  ' goes to row 1.
                                                  wDvw.CurrentCell = wDvw("obs", 1 - iSelecionado)
                                                  ' Selection is cleared after moving the current
                                                  ' cell, since moving it can change which rows are
                                                  ' selected. Only the chosen row is then selected.
                                                  wDvw.ClearSelection()
                                                  wDvw.Rows(iSelecionado).Selected = True
                                                  ' The whole sequence runs inside FResponder so the
                                                  ' rejection's dialogs are answered.
                                                  ProgramaFixture.SClicar(wRejeitadoBtn)
                                              End Sub)
        Assert.True(5 = CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wSelecionado)), String.Join(" / ", lMsg))
        Assert.Equal(4, CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wAtual)))
    End Sub

    ''' <summary>With the current cell on one row and only the other row selected, the selected row is the one rejected.</summary>
    <Fact>
    Public Sub FRMLDPP1_RejeitaALinhaSelecionadaNaoADaCelulaAtual()
        Dim wAtual = FCreditoMotorista(9118, 911801, LDP.ELdpSituacao.AguardandoRetorno, 50D)
        ' The second launch copies the first one's date and matrícula, with value 60 and situation
        ' 4, so the search lists two rows.
        Dim wSelecionado = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpMatricula, LdpPrefixo, LdpEmpresa, LdpSituacao, LdpDeposito) select LdpData, 60, 201, LdpMatricula, 9118, 1, 4, 911801 from TB_LDP where LdpLancamento=@p0; select scope_identity()", wAtual))
        ' Both launches of the deposit get bank 341 and remittance 9.
        ProgramaFixture.FEscalar("update TB_LDP set LdpBanco=341, LdpRemessa=9 where LdpDeposito=911801")
        Dim wFrm = FAbrir(Of FRMLDPP1)("TSMLDPP1")
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            ' This repeats SPesquisarPrefixo's steps without its one-row assertion, because this
            ' search returns two rows.
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.AguardandoRetorno
            wFrm.PrefixoTxt.Enabled = True
            wFrm.PrefixoTxt.Text = "9118"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            SRejeitarOSelecionado(wFrm.DvwPagamentos, wFrm.RejeitadoBtn, wSelecionado, wAtual)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Of two billed rides on invoice 911301, only the one without a deposit (QRU 1) is listed.
    ''' </summary>
    <Fact>
    Public Sub FRMCRFC5_ListaCorridasFaturadasSemRD()
        ProgramaFixture.FEscalar("delete TB_CRF where CrfPrestador=9113")
        ProgramaFixture.FEscalar("delete TB_FTR where FtrEmpresa=1 and FtrFatura=911301")
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrFaturamento) values (1, 911301, @p0)", Today)
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfEmpresaFtr, CrfFatura, CrfSituacao, CrfVrCorrida, CrfData) values (9113, 1, 1, 1, 911301, 5, 40.5, @p0)", Today)
        ' QRU 2 has CrfDeposito set, so it must not appear.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfEmpresaFtr, CrfFatura, CrfSituacao, CrfVrCorrida, CrfData, CrfDeposito) values (9113, 1, 2, 1, 911301, 5, 60, @p0, 911302)", Today)
        Dim wFrm = FAbrir(Of FRMCRFC5)("TSMCRFC5")
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' Only rows of this test's invoice are compared, because other data in the database
            ' may be listed too.
            Dim lQrus = wFrm.Dvw.Rows.Cast(Of DataGridViewRow).Where(Function(r) CInt(r.Cells("fatura").Value) = 911301).Select(Function(r) CInt(r.Cells("qru").Value)).ToList
            Assert.True(lQrus.SequenceEqual({1}), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' From the account statement, reclassifying a launch into an inactive group is refused, and
    ''' the launch keeps its group.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPI1_ExtratoNaoReclassificaLancamentoEmGrupoInativo()
        ' The three deletes run as one batch, launches first.
        ProgramaFixture.FEscalar("delete TB_LDP where LdpCtaConta=91201; delete TB_CFJ where CfjContaId=91201; delete TB_GRP where GrpGrupoId in (91290, 91291)")
        ProgramaFixture.FEscalar("insert TB_CFJ (CfjContaId, CfjCadastro, CfjBanco, CfjAgencia, CfjConta, CfjContaDv, CfjTipoConta, CfjContaMestre, CfjSituacao) values (91201, 1, 237, 1234, 91201, '1', 1, 91201, 1)")
        ProgramaFixture.FEscalar("insert TB_GRP (GrpGrupoId, GrpTipo, GrpGrupo, GrpSubGrupo, GrpNome, GrpSituacao) values (91290, 1, 1, 1, 'Grupo ativo', 1)")
        ' Both groups share type and group and differ in subgroup. 91290 has situation 1 and 91291
        ' has situation 2.
        ProgramaFixture.FEscalar("insert TB_GRP (GrpGrupoId, GrpTipo, GrpGrupo, GrpSubGrupo, GrpNome, GrpSituacao) values (91291, 1, 1, 2, 'Grupo inativo', 2)")
        Dim wLancamento = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpEmpresa, LdpSituacao, LdpCtaConta, LdpGrupoId) values (@p0, 10, 201, 1, 1, 91201, 91290); select scope_identity()", Today))
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            wFrm.ContaIdTxt.Text = "91201"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExtratoBtn))
            Dim iLinha = wFrm.DvwPesquisa.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("lanç").Value) = wLancamento).Index
            ' OnCellClick is protected, so it is invoked by reflection on the "class" cell to
            ' raise CellClick as a click would. FResponderEmOrdem answers the prompt with "91291".
            lMsg.AddRange(DadosIniciaisTests.FResponderEmOrdem(Sub() GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm.DvwPesquisa, {New DataGridViewCellEventArgs(wFrm.DvwPesquisa.Columns("class").Index, iLinha)}), "91291"))
            Assert.True(lMsg.Any(Function(m) m.Contains("Incorreto ou inexistente")), String.Join(" / ", lMsg))
            ' The refusal leaves LdpGrupoId at 91290.
            Assert.Equal(91290, CInt(ProgramaFixture.FEscalar("select LdpGrupoId from TB_LDP where LdpLancamento=@p0", wLancamento)))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rejecting a payment awaiting its return marks it rejected in the grid, stores reason RJ with
    ''' situation 5, and logs one TB_OCR row.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPI1_RejeitaPagamentoAguardandoRetorno()
        Dim wLancamento = FLancamento(91102, LDP.ELdpSituacao.AguardandoRetorno, 70D)
        ' An account and remittance are set on the launch, matching the state of a payment that
        ' was sent.
        ProgramaFixture.FEscalar("update TB_LDP set LdpCtaConta=91102, LdpRemessa=5 where LdpLancamento=@p0", wLancamento)
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.AguardandoRetorno
            wFrm.CadastroTxt.Text = "91102"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' The current cell and the selection are set inside the same FResponder as the click.
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                          wFrm.DvwPagamentos.CurrentCell = wFrm.DvwPagamentos("obs", 0)
                                          wFrm.DvwPagamentos.Rows(0).Selected = True
                                          ProgramaFixture.SClicar(wFrm.RejeitadoBtn)
                                      End Sub)
            Assert.Equal("rejeitado", wFrm.DvwPagamentos("obs", 0).Value)
            Assert.Equal("RJ", ProgramaFixture.FEscalar("select LdpMotivoRejeicao from TB_LDP where LdpLancamento=@p0 and LdpSituacao=5", wLancamento))
            ' The key "1,201,<launch>" repeats the launch's company, histórico and number, and
            ' exactly one row is expected.
            Assert.Equal(1, CInt(ProgramaFixture.FEscalar("select count(1) from TB_OCR where OcrTabela='TB_LDP' and OcrChave=@p0", $"1,201,{wLancamento}")))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>With the current cell on one row and only the other row selected, the selected row is the one rejected.</summary>
    <Fact>
    Public Sub FRMLDPI1_RejeitaALinhaSelecionadaNaoADaCelulaAtual()
        Dim wAtual = FLancamento(91105, LDP.ELdpSituacao.AguardandoRetorno, 70D)
        ' The second launch of the same cadastro is created directly in situation 4 with value 80,
        ' so the search lists two rows.
        Dim wSelecionado = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCadastro, LdpEmpresa, LdpSituacao, LdpTipoPix, LdpChavePix, LdpDeposito) values (@p0, 80, 201, 91105, 1, 4, 23, '11144477735', 1); select scope_identity()", Today))
        ' Both launches of cadastro 91105 get account 91105 and remittance 8.
        ProgramaFixture.FEscalar("update TB_LDP set LdpCtaConta=91105, LdpRemessa=8 where LdpCadastro=91105")
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.AguardandoRetorno
            wFrm.CadastroTxt.Text = "91105"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            SRejeitarOSelecionado(wFrm.DvwPagamentos, wFrm.RejeitadoBtn, wSelecionado, wAtual)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>A confirmation that the database refuses (the entry was rejected elsewhere after the search) leaves the row awaiting the return.</summary>
    <Fact>
    Public Sub FRMLDPI1_ConfirmacaoRecusadaNaoMarcaOPagamentoComoPago()
        Dim wLancamento = FLancamento(91103, LDP.ELdpSituacao.AguardandoRetorno, 60D)
        ProgramaFixture.FEscalar("update TB_LDP set LdpCtaConta=91103, LdpRemessa=6 where LdpLancamento=@p0", wLancamento)
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.AguardandoRetorno
            wFrm.CadastroTxt.Text = "91103"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' The row is moved to 5 in the database after the search, so the grid still shows it
            ' awaiting the return.
            ProgramaFixture.FEscalar("update TB_LDP set LdpSituacao=5 where LdpLancamento=@p0", wLancamento)
            wFrm.DvwPagamentos.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ConfirmadoBtn))
            Assert.True(CInt(wFrm.DvwPagamentos("situação", 0).Value) = LDP.ELdpSituacao.AguardandoRetorno, String.Join(" / ", lMsg))
            Assert.Contains(lMsg, Function(m) m.Contains("1 desconsiderado"))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Releasing an entry awaiting its remittance that has no deposit changes nothing, and the row says so instead of "ok".</summary>
    <Fact>
    Public Sub FRMLDPI1_LiberarAGerarRemessaSemDepositoNaoDaOk()
        Dim wLancamento = FLancamento(91104, LDP.ELdpSituacao.GerarRemessa, 45D)
        ' The launch is left without a deposit, with PIX type 1 and account 91104.
        ProgramaFixture.FEscalar("update TB_LDP set LdpDeposito=NULL, LdpTipoPix=1, LdpCtaConta=91104 where LdpLancamento=@p0", wLancamento)
        ProgramaFixture.FEscalar("delete TB_CFJ where CfjContaId=91104")
        ' An active TB_CFJ account 91104 owned by cadastro 91104 lets the search find the launch.
        ProgramaFixture.FEscalar("insert TB_CFJ (CfjContaId, CfjCadastro, CfjBanco, CfjAgencia, CfjConta, CfjContaDv, CfjTipoConta, CfjSituacao) values (91104, 91104, 341, 1234, 91104, '1', 1, 1)")
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerarRemessa
            ' Account 91104 is picked by its text in ContaCbx, as in the FRMLDPP1 fee test.
            wFrm.ContaCbx.SelectedIndex = wFrm.ContaCbx.Items.Cast(Of Object).ToList.FindIndex(Function(c) c.ToString = "91104")
            wFrm.CadastroTxt.Text = "91104"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.DvwPagamentos.RowCount = 1, String.Join(" / ", lMsg))
            wFrm.DvwPagamentos.Rows(0).Selected = True
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.LiberarBtn)))
            ' Without a deposit the release changes nothing. The row must not say "ok" and must
            ' keep situation GerarRemessa.
            Assert.NotEqual("ok", wFrm.DvwPagamentos("obs", 0).Value)
            Assert.True(CInt(wFrm.DvwPagamentos("situação", 0).Value) = LDP.ELdpSituacao.GerarRemessa, String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
            ProgramaFixture.FEscalar("delete TB_CFJ where CfjContaId=91104")
        End Try
    End Sub

    ''' <summary>Invoice wFatura of company 1 (2 % fine, 1 %/month interest) and its open title of 100,00, due on the last working day.</summary>
    Private Shared Sub STituloVencido(wFatura As Integer)
        Dim wVencimento = Today.AddDays(-1)
        ' Starting from yesterday, the loop steps back to the first working day, so the title is
        ' always overdue.
        While Not FDiaUtil(wVencimento, aFeriadosFixos) : wVencimento = wVencimento.AddDays(-1) : End While
        ProgramaFixture.FEscalar("delete TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=@p0", wFatura)
        ProgramaFixture.FEscalar("delete TB_FTR where FtrEmpresa=1 and FtrFatura=@p0", wFatura)
        ' The invoice's fine of 2 % and interest of 1 % apply to the overdue title.
        ProgramaFixture.FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrFaturamento, FtrPcMulta, FtrPcMora) values (1, @p0, @p1, 2, 1)", wFatura, wVencimento.AddDays(-10))
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, @p0, @p1, 100, 1)", wFatura, wVencimento)
    End Sub

    ''' <summary>
    ''' Settling an overdue title by credit to account 9114 records that account and takes the title
    ''' out of situation 1.
    ''' </summary>
    <Fact>
    Public Sub FRMDBTB2_BaixaTituloCreditadoEmConta()
        STituloVencido(911401)
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9114")
        ' Account 9114 of company 1 is found in CtaContaCbx by its "9114-" text prefix.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaNome) values (9114, 1, 237, 'Cobrança 9114')")
        Dim wFrm = FAbrir(Of FRMDBTB2)("TSMDBTB2")
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.CtaContaCbx.SelectedIndex = wFrm.CtaContaCbx.Items.Cast(Of Object).ToList.FindIndex(Function(c) c.ToString.StartsWith("9114-"))
            wFrm.DocumentoTxt.Text = "911401"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.Dvw.RowCount = 1, String.Join(" / ", lMsg))
            ' The current cell and selection both point at the single row before settling.
            wFrm.Dvw.CurrentCell = wFrm.Dvw("fatura", 0)
            wFrm.Dvw.Rows(0).Selected = True
            ' Named arguments pass Yes as the answer to the screen's confirmations.
            lMsg = ProgramaFixture.FResponder(wBotao:=DialogResult.Yes, wAcao:=Sub() ProgramaFixture.SClicar(wFrm.BaixarBtn))
            Assert.Equal(9114, CInt(ProgramaFixture.FEscalar("select DbtConta from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=911401")))
            Assert.NotEqual(1, CInt(ProgramaFixture.FEscalar("select DbtSituacao from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=911401")))
        Finally
            wFrm.Close()
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta=9114")
        End Try
    End Sub

    ''' <summary>Só as contas da empresa escolhida; um título pago a menor guarda a diferença na observação.</summary>
    <Fact>
    Public Sub FRMDBTB2_BaixaAMenorNaContaDaEmpresaGuardaADiferenca()
        STituloVencido(911402)
        ProgramaFixture.FEscalar("delete TB_CTA where CtaConta in (9117, 9118)")
        ' Two accounts are created, one for company 1 and one for company 2, to check that the
        ' combo lists only company 1's.
        ProgramaFixture.FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaNome) values (9117, 1, 237, 'Cobrança 9117'), (9118, 2, 237, 'Outra empresa 9118')")
        Dim wFrm = FAbrir(Of FRMDBTB2)("TSMDBTB2")
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            Dim lContas = wFrm.CtaContaCbx.Items.Cast(Of Object).Select(Function(c) c.ToString).ToList
            Assert.DoesNotContain(lContas, Function(c) c.StartsWith("9118-"))
            wFrm.CtaContaCbx.SelectedIndex = lContas.FindIndex(Function(c) c.StartsWith("9117-"))
            wFrm.DocumentoTxt.Text = "911402"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.Dvw.RowCount = 1, String.Join(" / ", lMsg))
            wFrm.Dvw.CurrentCell = wFrm.Dvw("fatura", 0)
            wFrm.Dvw.Rows(0).Selected = True
            ' 90,00, in the comma decimal format the screen reads, is less than the 100,00 title
            ' plus its charges.
            wFrm.VrPagamentoTxt.Text = "90,00"
            lMsg = ProgramaFixture.FResponder(wBotao:=DialogResult.Yes, wAcao:=Sub() ProgramaFixture.SClicar(wFrm.BaixarBtn))
            Assert.True(FTexto(ProgramaFixture.FEscalar("select DbtObs from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=911402"), 0).StartsWith("Recebido A MENOR"), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
            ProgramaFixture.FEscalar("delete TB_CTA where CtaConta in (9117, 9118)")
        End Try
    End Sub

    ''' <summary>
    ''' A conveniada's deposit is summarised by prest, and clicking its summary row lists the RD and
    ''' its launch total by histórico.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPP3_ResumePagamentosDaConveniadaEDetalhaSeusRDs()
        ' Launches of the conveniada's deposits are removed before the deposits themselves.
        ProgramaFixture.FEscalar("delete TB_LDP where LdpDeposito in (select DptDeposito from TB_DPT where DptMatricula=9115 and DptTpDepositante=2)")
        ProgramaFixture.FEscalar("delete TB_DPT where DptMatricula=9115 and DptTpDepositante=2")
        ProgramaFixture.FEscalar("delete TB_CLD where CldContrato=9115")
        ProgramaFixture.FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldNomeFantasia) values (9115, 1, 'Conveniada 9115 Ltda', 'Conveniada 9115')")
        ' The deposit has 2 boletos worth 320 and a deposit value of 300, and these are the
        ' figures the summary row is checked against.
        Dim wDeposito = CInt(ProgramaFixture.FEscalar("insert TB_DPT (DptMatricula, DptTpDepositante, DptDtVencimento, DptQtBoletos, DptVrBoletos, DptVrDeposito, DptSituacao) values (9115, 2, @p0, 2, 320, 300, 1); select scope_identity()", Today))
        ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDeposito, LdpSituacao) values (@p0, 300, 201, @p1, 1)", Today, wDeposito)
        Dim wFrm = FAbrir(Of FRMLDPP3)("TSMLDPP3")
        Try
            wFrm.VencimentoDePkr.Value = Today : wFrm.VencimentoAtePkr.Value = Today
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' FirstOrDefault lets a missing row fail through the assertion below with the dialog
            ' texts.
            Dim wLinha = wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CInt(r.Cells("prest").Value) = 9115)
            Assert.True(wLinha IsNot Nothing, String.Join(" / ", lMsg))
            Assert.Equal(300D, CDec(wLinha.Cells("vr.líquido").Value))
            Assert.Equal(2, CInt(wLinha.Cells("qt.corridas").Value))
            ' The handler is private and is invoked by reflection. Column index -1 stands for the
            ' row header.
            lMsg = ProgramaFixture.FResponder(Sub() wFrm.GetType.GetMethod("DvwResumo_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm, {wFrm.DvwResumo, New DataGridViewCellEventArgs(-1, wLinha.Index)}))
            Assert.Equal(wDeposito, CInt(wFrm.DvwDepositos("RD", 0).Value))
            ' The total of the histórico 201 row equals the single 300 launch.
            Assert.Equal(300D, CDec(wFrm.DvwLancamentos.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("hist").Value) = 201).Cells("total").Value))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A remessa do Itaú (FRMLDPI1.GerarRemessa, atrás da verificação de licença) junta as linhas Pix
    ''' do próprio Itaú (tipo e forma na frente do registro) às da Febraban (conta, tipo e forma na
    ''' frente): o laço que grava o arquivo tira os 9 caracteres da conta só das segundas.
    ''' </summary>
    <Fact>
    Public Sub RemessaItau_LinhasFebrabanTrazemAContaNaFrenteDoRegistro()
        ' The Itaú segment A is built with an empty string, and its fields are then set one by
        ' one.
        Dim wPix As New Pagamentos.Itau.SegmentoA("") With {.TipoPagamento = 20, .FormaPagamento = 45, .CodigoBanco = 341, .TipoRegistro = 3, .NumeroRegistro = 2, .Segmento = "A", .Camara = 9,
                                                           .AgenciaContaFavorecido = "", .NomeFavorecido = "Favorecido", .SeuNumero = "PFJ 0001 LC 0001", .DataPagamento = Format(Today, "ddMMyyyy"),
                                                           .Moeda = "009", .TipoTransferenciaPix = "04", .ValorPagamento = 10D, .NossoNumero = "", .AvisoFavorecido = "0", .Ocorrencias = ""}
        Dim wBoleto As New Pagamentos.Febraban.SegmentoJ With {.Conta = 91103, .TipoPagamento = 20, .FormaPagamento = 31, .Banco = 341, .TipoRegistro = 3, .Segmento = "J",
                                                               .CodigoBarras = "", .NomeCedente = "", .SeuNumero = "", .NossoNumero = "", .P225a230 = "", .Ocorrencias = ""}
        ' The remittance line has a 4-character prefix in front of the 240-column record.
        Assert.Equal(4 + 240, Pagamentos.Itau.FRemessaSegmentoA(wPix).Length)
        Dim wLinha = Pagamentos.Febraban.FSegmentoJ(wBoleto)
        ' The Febraban line carries 9 more characters in front: 9 + 4 + 240.
        Assert.Equal(9 + 4 + 240, wLinha.Length)
        ' Once the 9 leading characters are removed, the seven characters after the 4-character
        ' prefix are checked. They start with bank 341.
        Assert.Equal("3410000", wLinha.Remove(0, 9).Substring(4, 7))
    End Sub

    ''' <summary>
    ''' Two launches by one user under histórico 201 are summarised into one row with their count
    ''' and sum.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPC1_ResumeOsLancamentosDaRecepcaoPorHistorico()
        ProgramaFixture.FEscalar("delete TB_LDP where LdpLancadoPor='Caixa9116'")
        For Each wValor In {10D, 20.5D}
            ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpEmpresa, LdpLancadoPor, LdpSituacao) values (@p0, @p1, 201, 1, 'Caixa9116', 1)", Today, wValor)
        Next
        ' aEmpresa(0) is saved before the screen opens and put back in Finally, so later tests see
        ' it unchanged.
        Dim wEmpresa0 = aEmpresa(0)
        Dim wFrm As FRMLDPC1 = Nothing
        Try
            ' The screen is opened inside Try, so the null-conditional close in Finally still runs
            ' when opening fails.
            wFrm = FAbrir(Of FRMLDPC1)("TSMLDPC1")
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.UsuarioTxt.Text = "Caixa9116"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.DvwResumo.RowCount = 1, String.Join(" / ", lMsg))
            Assert.Equal(201, CInt(wFrm.DvwResumo("hist", 0).Value))
            Assert.Equal(2, CInt(wFrm.DvwResumo("quant", 0).Value))
            ' 10,00 + 20,50 = 30,50.
            Assert.Equal(30.5D, CDec(wFrm.DvwResumo("valor", 0).Value))
        Finally
            wFrm?.Close()
            aEmpresa(0) = wEmpresa0
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPC1_FechamentoNaoRepeteLancamentoComDocumentoDeOutraEmpresa()
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico=1995 delete TB_DBT where DbtDocumento=91995 delete TB_LDP where LdpDocumento=91995")
        ' Histórico 1995 has multiplier -1 and type D.
        ProgramaFixture.FEscalar("insert TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrMultiplicador, HtrSituacao, HtrRestritoSistema, HtrTipo) values (1995, 'Despesa 1995', 'Despesa 1995', -1, 1, 0, 'D')")
        ' The company's own driver slip 91995 and another company's invoice of the same number.
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento) values (1, 2, 91995) insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento) values (2, 1, 91995)")
        ' The launch of 25 has situation 7 and document 91995 for company 1.
        Dim wLancamento = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpDocumento, LdpEmpresa, LdpSituacao) values (@p0, 25, 1995, 91995, 1, 7); select scope_identity()", Today))
        Dim wEmpresa0 = aEmpresa(0)
        Dim wFrm As FRMLDPC1 = Nothing
        Try
            wFrm = FAbrir(Of FRMLDPC1)("TSMLDPC1")
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.FechamentoChk.Checked = True
            wFrm.DePkr.Value = Today : wFrm.AtePkr.Value = Today
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' The launch must appear exactly once in the closing grid.
            Assert.True(Enumerable.Range(0, wFrm.DvwFechamento.RowCount).Count(Function(i) FInteiro(wFrm.DvwFechamento("lançto", i).Value) = wLancamento) = 1, String.Join(" / ", lMsg))
        Finally
            wFrm?.Close()
            aEmpresa(0) = wEmpresa0
        End Try
    End Sub

    ''' <summary>
    ''' The statement of account 91104 for today shows the earlier movement as the previous balance
    ''' and a running balance up to the total.
    ''' </summary>
    <Fact>
    Public Sub FRMLDPI1_ExtratoDaContaComSaldoAnteriorESaldoCorrido()
        ProgramaFixture.FEscalar("delete TB_LDP where LdpCtaConta=91104")
        ProgramaFixture.FEscalar("delete TB_CFJ where CfjContaId=91104")
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico in (9104, 9105)")
        ProgramaFixture.FEscalar("insert TB_CFJ (CfjContaId, CfjNome, CfjBanco, CfjSituacao) values (91104, 'Conta extrato 91104', 341, 1)")
        ' Histórico 9104 adds (multiplier 1) and 9105 subtracts (multiplier -1).
        ProgramaFixture.FEscalar("insert TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrMultiplicador) values (9104, 'Entrada', 'Entrada', 1), (9105, 'Saida', 'Saida', -1)")
        ' The launches are 50 in from five days ago, 100 in today and 30 out today.
        For Each wLdp In {({Today.AddDays(-5), 50D, 9104}), ({Today, 100D, 9104}), ({Today, 30D, 9105})}
            ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCtaConta, LdpEmpresa, LdpSituacao) values (@p0, @p1, @p2, 91104, 1, 7)", wLdp(0), wLdp(1), wLdp(2))
        Next
        Dim wFrm = FAbrir(Of FRMLDPI1)("TSMLDPI1")
        Try
            ' Limiting the period to today leaves the 50 from five days ago outside it, so it
            ' becomes the previous balance.
            wFrm.DePkr.Value = Today : wFrm.AtePkr.Value = Today
            wFrm.ContaIdTxt.Text = "91104"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExtratoBtn))
            Dim lLinhas = wFrm.DvwPesquisa.Rows.Cast(Of DataGridViewRow).ToList
            Assert.True(lLinhas.Count > 0, String.Join(" / ", lMsg))
            ' The row marked "B" in alt holds the previous balance, 50.
            Assert.Equal(50D, CDec(lLinhas.First(Function(r) FTexto(r.Cells("alt").Value, 0) = "B").Cells("saldo").Value))
            Dim wTotal = lLinhas.First(Function(r) FTexto(r.Cells("descrição").Value, 0) = "Total")
            ' The Total row shows 100 under débito and 30 under crédito, with a final balance of
            ' 50 + 100 − 30 = 120.
            Assert.Equal({100D, 30D, 120D}, {CDec(wTotal.Cells("débito").Value), CDec(wTotal.Cells("crédito").Value), CDec(wTotal.Cells("saldo").Value)})
        Finally
            wFrm.Close()
        End Try
    End Sub
End Class
