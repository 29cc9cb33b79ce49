''' <summary>FRMLDPI1 (TSMLDPI1) usado como o menu o abre: NFs de prestadores, lançamentos colados, situação dos cadastros, novo lançamento e liberação.</summary>
<Collection("Programa")>
Public Class LancamentosUsoTests

    Private Shared Function FAbrir() As FRMLDPI1
        ' The form is opened inside FResponder so that a form closing itself in Load fails the
        ' IsDisposed check, with the dialog texts as the message.
        Dim wFrm As Form = Nothing
        Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = ProgramaFixture.FAbrir("TSMLDPI1"))
        Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
        Return CType(wFrm, FRMLDPI1)
    End Function

    ''' <summary>Um cadastro ativo do grupo de contas (1) com uma conta ativa de mesmo número.</summary>
    Private Shared Sub SCadastroConta(wCadastro As Integer, wCpfCnpj As Long, wTipoPix As Integer, wChavePix As String)
        ' The deletes clear lançamentos, then accounts, then the cadastro, so every run can reuse
        ' the same fixed number.
        ProgramaFixture.FEscalar("delete TB_LDP where LdpCtaConta=@p0 or LdpCadastro=@p0", wCadastro)
        ProgramaFixture.FEscalar("delete TB_CFJ where CfjContaId=@p0", wCadastro)
        ProgramaFixture.FEscalar("delete TB_PFJ where PfjCadastro=@p0", wCadastro)
        ' @p0 serves as cadastro and code here, and as both account id and owning cadastro in the
        ' next insert. One number therefore identifies the whole setup.
        ProgramaFixture.FEscalar("insert TB_PFJ (PfjCadastro, PfjCodigo, PfjGrupo, PfjNome, PfjPessoa, PfjCpfCnpj, PfjSituacao) values (@p0, @p0, 1, @p1, 2, @p2, 1)", wCadastro, $"Cadastro {wCadastro}", wCpfCnpj)
        ProgramaFixture.FEscalar("insert TB_CFJ (CfjContaId, CfjCadastro, CfjBanco, CfjAgencia, CfjConta, CfjContaDv, CfjTipoConta, CfjSituacao, CfjTipoPix, CfjChavePix) values (@p0, @p0, 341, 1234, 56789, '1', 1, 1, @p1, @p2)", wCadastro, wTipoPix, wChavePix)
    End Sub

    <Fact>
    Public Sub FRMLDPI1_NfsDePrestadoresComOPixDoPrestadorEOLinkDaNf()
        ' PIX type 23 with the CNPJ as key are the exact values the grid must show in TipoPix and
        ' ChavePix.
        SCadastroConta(91901, 11222333000181, 23, "11222333000181")
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), "nfs91901.txt")
        Dim wDetalhe = ($"200919010{Now:yyyyMMddHHmmss}AB12CD34RPS       000000000001{Today:yyyyMMdd}123456782" & "11222333000181Prestador 91901").PadRight(417) &
                       "0T00000000" & Space(12) & "00000000000000000123456" & New String("0"c, 54) & "N2" & New String("0"c, 22)
        ' The file holds a header line, the detail padded to 885 columns followed by the service
        ' text, and a trailer "9". It is written in NfSpSaoPaulo.NfEncoding so that "Serviços"
        ' reads back with its accents.
        IO.File.WriteAllLines(wArquivo, {$"100112345678{Today:yyyyMMdd}{Today:yyyyMMdd}", wDetalhe.PadRight(885) & "Serviços", "9"}, NfSpSaoPaulo.NfEncoding)
        Dim wFrm = FAbrir()
        Try
            ' Passing wArquivo makes FResponder answer the file dialog the button opens with this
            ' file.
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.NfPrestadoresBtn), wArquivo:=wArquivo)
            Assert.True(wFrm.DvwNfPrestadores.RowCount = 1, String.Join(" / ", lMsg))
            Assert.Equal(919010, CInt(wFrm.DvwNfPrestadores("Nf", 0).Value))
            Assert.Equal(1234.56D, CDec(wFrm.DvwNfPrestadores("Valor", 0).Value))
            ' An empty Obs means the row was loaded with no problem flagged.
            Assert.Equal({"23", "11222333000181", ""}, {CStr(wFrm.DvwNfPrestadores("TipoPix", 0).Value), CStr(wFrm.DvwNfPrestadores("ChavePix", 0).Value), CStr(wFrm.DvwNfPrestadores("Obs", 0).Value)})
            ' The NF link must end with the inscrição, the NF number and the verification code
            ' taken from the record.
            Assert.EndsWith("inscricao=12345678&nf=919010&verificacao=AB12CD34", CStr(wFrm.DvwNfPrestadores("LinkNf", 0).Value))
        Finally
            ProgramaFixture.SFechar(wFrm)
            IO.File.Delete(wArquivo)
        End Try
    End Sub

    <Fact>
    Public Sub NfSpSaoPaulo_LinhaDaVersao4SemIntermediarioECarregada()
        Dim wDetalhe = ($"200919010{Now:yyyyMMddHHmmss}AB12CD34RPS       000000000001{Today:yyyyMMdd}123456782" & "11222333000181Prestador 91901").PadRight(417) &
                       "0T00000000" & Space(12) & "00000000000000000123456" & New String("0"c, 54) & "N2" & New String("0"c, 22)
        ' The same detail padded to 1372 columns is read as version 4. It must yield status 1, no
        ' intermediário (0) and 1234.56, the value the screen shows from the file.
        Dim cNf As New NfSpSaoPaulo.RetornoDetalheV1V4CSV(wDetalhe.PadRight(1372) & "Serviços", 4)
        ' Status and intermediário are converted to Decimal so that one array comparison covers
        ' all three values.
        Assert.Equal({1, 0, 1234.56D}, {CDec(cNf.Status), CDec(cNf.PessoaIntermediario), cNf.VrServicos})
    End Sub

    <Fact>
    Public Sub FRMLDPI1_ProcessarPagaOsLancamentosLiberadosColados()
        SCadastroConta(91902, 11222333000181, 23, "x")
        ' Released as Liberar leaves it: no paying account.
        Dim wLiberado = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCadastro, LdpEmpresa, LdpSituacao) values (@p0, 10, 1991, 91902, 1, 2); select scope_identity()", Today))
        ' The pending lançamento (situação 1) is pasted too, so the check at the end shows
        ' Processar leaves it untouched.
        Dim wPendente = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCtaConta, LdpEmpresa, LdpSituacao) values (@p0, 20, 1991, 91902, 1, 1); select scope_identity()", Today))
        Dim wFrm = FAbrir()
        Try
            ' The lançamento numbers are pasted one per line.
            wFrm.LancamentosTxt.Text = $"{wLiberado}{vbCrLf}{wPendente}"
            wFrm.PagarEmPkr.Value = Today.AddDays(-1) : wFrm.ContaCbx.SelectedItem = "91902"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProcessarBtn), wBotao:=DialogResult.Yes)
            ' The liberado lançamento must end with situação 7, the account chosen in ContaCbx,
            ' yesterday as payment date and the logged user as payer.
            Assert.Equal({"7", "91902", Today.AddDays(-1).ToShortDateString, "Demo"}, {ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLiberado).ToString,
                                                                          ProgramaFixture.FEscalar("select LdpCtaConta from TB_LDP where LdpLancamento=@p0", wLiberado).ToString,
                                                                          CDate(ProgramaFixture.FEscalar("select LdpPagamento from TB_LDP where LdpLancamento=@p0", wLiberado)).ToShortDateString,
                                                                          ProgramaFixture.FEscalar("select LdpPagoPor from TB_LDP where LdpLancamento=@p0", wLiberado).ToString})
            Assert.Equal(1, CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wPendente)))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI1_DuploCliqueNaSituacaoInativaOHistoricoPesquisado()
        ' After the delete and insert, histórico 1992 exists exactly once, with situação 1.
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico=1992")
        ProgramaFixture.FEscalar("insert TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrMultiplicador, HtrSituacao, HtrRestritoSistema) values (1992, 'Historico 1992', 'Historico 1992', -1, 1, 0)")
        Dim wFrm = FAbrir()
        Try
            wFrm.HistoricoTxt.Text = "1992"
            ProgramaFixture.SClicar(wFrm.HistoricoBtn)
            Assert.Equal(1, wFrm.DvwPesquisa.RowCount)
            ' The event arguments point at the "sit" cell of row 0. The private handler is invoked
            ' by reflection, taking the same path a double click would.
            Dim wEvento As New DataGridViewCellEventArgs(wFrm.DvwPesquisa.Columns("sit").Index, 0)
            ProgramaFixture.FResponder(Sub() GetType(FRMLDPI1).GetMethod("DvwPesquisa_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm, {wFrm.DvwPesquisa, wEvento}), wBotao:=DialogResult.Yes)
            ' The answered Yes inactivates the histórico (situação 2) and records the logged user
            ' as the one who changed it.
            Assert.Equal(2, CInt(ProgramaFixture.FEscalar("select HtrSituacao from TB_HTR where HtrHistorico=1992")))
            Assert.Equal("Demo", ProgramaFixture.FEscalar("select HtrUsuarioAlt from TB_HTR where HtrHistorico=1992"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI1_NovoGravaOLancamentoEAAlteracaoOAtualiza()
        SCadastroConta(91903, 11222333000181, 23, "x")
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico=1993")
        ProgramaFixture.FEscalar("insert TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrMultiplicador, HtrSituacao, HtrRestritoSistema) values (1993, 'Aluguel', 'Aluguel', -1, 1, 0)")
        Dim wFrm = FAbrir()
        Try
            ' Novo comes first. Account and histórico are then loaded through their search
            ' buttons, which fill the form before Gravar.
            ProgramaFixture.SClicar(wFrm.NovoBtn)
            wFrm.ContaIdTxt.Text = "91903"
            ProgramaFixture.SClicar(wFrm.ContaIdBtn)
            wFrm.HistoricoTxt.Text = "1993"
            ProgramaFixture.SClicar(wFrm.HistoricoBtn)
            wFrm.ComplementoTxt.Text = "sala 3"
            wFrm.PagamentoTxt.Text = Today.ToShortDateString
            wFrm.VrPagamentoTxt.Text = "123,45"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' SCadastroConta deleted every earlier lançamento of account 91903, so max returns the
            ' row Gravar just wrote.
            Dim wLancamento = CInt(ProgramaFixture.FEscalar("select max(LdpLancamento) from TB_LDP where LdpCtaConta=91903"))
            Assert.True(wLancamento > 0, String.Join(" / ", lMsg))
            ' The description joins the histórico name and the complemento. The value is compared
            ' as "123.45" in invariant culture, and situação is expected to be 2.
            Assert.Equal({"123.45", "1993", "Aluguel sala 3", "2", "91903"}, {CDec(ProgramaFixture.FEscalar("select LdpValor from TB_LDP where LdpLancamento=@p0", wLancamento)).ToString(Globalization.CultureInfo.InvariantCulture),
                                                                          ProgramaFixture.FEscalar("select LdpHistorico from TB_LDP where LdpLancamento=@p0", wLancamento).ToString,
                                                                          ProgramaFixture.FEscalar("select LdpDescricao from TB_LDP where LdpLancamento=@p0", wLancamento).ToString,
                                                                          ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLancamento).ToString,
                                                                          ProgramaFixture.FEscalar("select LdpEmpresa from TB_LDP where LdpLancamento=@p0", wLancamento).ToString})
            ' ExibirLancamento loads the saved row back into the form. The next Gravar must then
            ' update that row, and the count of 1 below proves no second row was inserted.
            GetType(FRMLDPI1).GetMethod("ExibirLancamento", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm, {wLancamento})
            wFrm.VrPagamentoTxt.Text = "150,00"
            lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.True(CInt(ProgramaFixture.FEscalar("select count(1) from TB_LDP where LdpCtaConta=91903")) = 1, String.Join(" / ", lMsg))
            Assert.Equal(150D, CDec(ProgramaFixture.FEscalar("select LdpValor from TB_LDP where LdpLancamento=@p0", wLancamento)))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI1_LiberaLancamentoDeOutroHistorico()
        SCadastroConta(91904, 11222333000181, 23, "x")
        ' The lançamento is inserted directly as pendente (situação 1) with a PIX key, the state
        ' that Liberar acts on.
        Dim wLancamento = CInt(ProgramaFixture.FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCadastro, LdpEmpresa, LdpSituacao, LdpTipoPix, LdpChavePix) values (@p0, 80, 1994, 91904, 1, 1, 23, '11222333000181'); select scope_identity()", Today))
        Dim wFrm = FAbrir()
        Try
            ' The enum value is used as the combo index, so the combo items must be in
            ' ELdpSituacao order.
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pendente
            wFrm.CadastroTxt.Text = "91904"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal(wLancamento, CInt(wFrm.DvwPagamentos("lançamento", 0).Value))
            ' Liberar acts on the selected grid row.
            wFrm.DvwPagamentos.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.LiberarBtn))
            ' Liberation sets situação 2 and records the logged user in LdpLiberadoPor.
            Assert.True(CInt(ProgramaFixture.FEscalar("select LdpSituacao from TB_LDP where LdpLancamento=@p0", wLancamento)) = 2, String.Join(" / ", lMsg))
            Assert.Equal("Demo", ProgramaFixture.FEscalar("select LdpLiberadoPor from TB_LDP where LdpLancamento=@p0", wLancamento))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI1_DarfsColadosComErroENaoConfiguradoNaoPodemSerGravados()
        ' The cadastro's CNPJ 91905000000196 is the one the first DARF carries formatted as
        ' 91.905.000/0001-96. That is why that paste validates.
        SCadastroConta(91905, 91905000000196, 23, "x")
        Dim wVencimento = Today.AddDays(10).ToShortDateString
        ' Each DARF is ten lines ending in an empty one. Two DARFs joined with & therefore form a
        ' single paste holding both.
        Dim FDarf = Function(wCnpj As String, wTipo As String) String.Join(vbCrLf, {"DARF", "Documento de Arrecadação de Receitas Federais", "Cadastro 91905", Today.AddMonths(-1).ToShortDateString, wCnpj, wTipo, "", wVencimento, "150,00", ""})
        Dim wFrm = FAbrir()
        Try
            ' Setting DarfTxt.Text triggers the parsing, so it runs inside FResponder to answer
            ' any dialog.
            Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm.DarfTxt.Text = FDarf("91.905.000/0001-96", "3280"))
            Assert.True(wFrm.GravarBtn.Enabled, String.Join(" / ", lMsg) & " " & CStr(wFrm.DvwPesquisa("Erro", 0).Value))
            ' A new paste: a DARF with a wrong CNPJ, then one of a type not configured.
            lMsg = ProgramaFixture.FResponder(Sub() wFrm.DarfTxt.Text = FDarf("91.905.000/0001-95", "3280") & FDarf("91.905.000/0001-96", "9999"))
            ' Even with two DARFs pasted, the grid holds a single row. That row's error starts
            ' with the CNPJ message, because the CNPJ ends in 95 instead of 96.
            Assert.Equal(1, wFrm.DvwPesquisa.RowCount)
            Assert.StartsWith($"CNPJ incorreto{vbCrLf}", CStr(wFrm.DvwPesquisa("Erro", 0).Value))
            Assert.False(wFrm.GravarBtn.Enabled, String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI1_PendentesEmMaisDe31DiasNaoExibemTodos()
        Dim wFrm = FAbrir()
        Try
            wFrm.SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.Pendente
            ' The pickers are made visible by the test itself. A 40-day range is more than the 31
            ' days in the test name, so Pesquisar must clear ExibirTodosChk.
            wFrm.DePkr.Visible = True : wFrm.AtePkr.Visible = True
            wFrm.DePkr.Value = Today.AddDays(-40) : wFrm.AtePkr.Value = Today
            wFrm.ExibirTodosChk.Checked = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.False(wFrm.ExibirTodosChk.Checked, String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub
End Class
