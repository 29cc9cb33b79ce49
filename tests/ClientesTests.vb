''' <summary>Menu Clientes (T03) e contas a receber: FRMCLDI1, FRMDBTC2, FRMDBTC3, FRMBLTI1 abertas pelo menu (contratos 881xx a 884xx).</summary>
<Collection("Programa")>
Public Class ClientesTests
    ''' <summary>
    ''' Flags for reaching the protected DataGridView.OnCellDoubleClick and a dialog's private
    ''' msgbox_text field.
    ''' </summary>
    Private Const wPrivado = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Shared Function FSql(wSql As String, ParamArray aParametros As Object()) As Object
        Return ProgramaFixture.FEscalar(wSql, aParametros)
    End Function

    ''' <summary>A última ocorrência gravada em TB_OCR para a tabela e a chave.</summary>
    Private Shared Function FOcr(wTabela As String, wChave As String) As String
        ' top 1 with order by OcrDataHora desc returns the newest entry. Keys are passed in the
        ' form the screens write them, such as 000088101 for a contract or 1|1|88203 for a title.
        Return CStr(FSql("select top 1 OcrOcorrencia from TB_OCR where OcrTabela=@p0 and OcrChave=@p1 order by OcrDataHora desc", wTabela, wChave))
    End Function

    Private Shared Sub SDuploClique(wDvw As DataGridView, wColuna As String, iLinha As Integer)
        ' OnCellDoubleClick is protected, so it is invoked by reflection with the column found by
        ' name. This raises the grid's CellDoubleClick handlers as a user's double-click would,
        ' with no mouse.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", wPrivado).Invoke(wDvw, {New DataGridViewCellEventArgs(wDvw.Columns(wColuna).Index, iLinha)})
    End Sub

    ''' <summary>Executa wAcao respondendo, em ordem, cada MessageBox (S = Sim/OK, N = Não) e InputBox (o texto) que ela abrir; devolve os textos exibidos.</summary>
    Private Shared Function FResponder(wAcao As Action, ParamArray aRespostas As String()) As List(Of String)
        ' iResposta counts dialogs across all ticks, so the answers are used in the order the
        ' dialogs appear.
        Dim lTextos As New List(Of String), iResposta = 0
        ' A Windows Forms timer ticks on the UI thread. Because a modal dialog keeps pumping
        ' messages, the handler runs while wAcao waits inside ShowDialog.
        Dim wTimer As New Timer With {.Interval = 150}
        AddHandler wTimer.Tick, Sub()
                                    ' Only modal forms count as dialogs. ToList copies them first
                                    ' because answering closes forms and changes OpenForms.
                                    For Each wForm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                        ' Missing answers default to S, so a test lists answers
                                        ' only up to the last dialog needing something else.
                                        ' Example: 88199, S, 88105, S answers four dialogs in
                                        ' turn.
                                        Dim wResposta = If(iResposta < aRespostas.Length, aRespostas(iResposta), "S") : iResposta += 1
                                        ' A form whose type has a private msgbox_text field is
                                        ' handled as a message box. Failing that, a form with a
                                        ' TextBox is handled as an input box.
                                        Dim wCampo = wForm.GetType.GetField("msgbox_text", wPrivado), wTxt = wForm.Controls.OfType(Of TextBox).FirstOrDefault
                                        If wCampo IsNot Nothing Then
                                            lTextos.Add(CStr(wCampo.GetValue(wForm)))
                                            Dim lBotoes = wForm.Controls.OfType(Of Button)
                                            ' If FBotao returns Nothing for the Yes or No button,
                                            ' If falls back to the first button, which covers a
                                            ' box with OK alone.
                                            Call If(ProgramaFixture.FBotao(wForm, If(wResposta = "N", DialogResult.No, DialogResult.Yes)), lBotoes.First).PerformClick()
                                        ElseIf wTxt IsNot Nothing Then
                                            ' For an input box, every control's text, prompt and
                                            ' buttons included, is recorded as one line.
                                            lTextos.Add(String.Join(" ", wForm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                            ' The answer is typed and the form's AcceptButton is
                                            ' clicked, as pressing Enter would.
                                            wTxt.Text = wResposta : wForm.AcceptButton.PerformClick()
                                        Else
                                            ' Any other modal form is recorded by its title and
                                            ' closed. It still uses up one answer slot.
                                            lTextos.Add(wForm.Text) : wForm.Close()
                                        End If
                                    Next
                                End Sub
        wTimer.Start()
        Try
            wAcao()
        Finally
            ' Stopping in Finally keeps the timer from answering later dialogs once this call
            ' ends, even when wAcao throws.
            wTimer.Stop()
        End Try
        Return lTextos
    End Function

    ''' <summary>Contrato wContrato com a fatura de mesmo número (empresa 1) vencida há 10 dias: em aberto (situação 1) ou paga há 3 dias por baixa manual (2).</summary>
    Private Shared Sub SDados(wContrato As Integer, wSituacao As Integer, Optional wEmail As String = "cli@teste.example")
        ' FSePaga returns the value only for a paid title (situation 2) and DBNull otherwise. An
        ' open title therefore has no payment date, value, form, account or payment time.
        Dim FSePaga = Function(v As Object) If(wSituacao = 2, v, DBNull.Value)
        ' Earlier rows for the number are deleted, so tests can be run again on the same
        ' contracts.
        FSql("delete TB_CLD where CldContrato=@p0; delete TB_FTR where FtrEmpresa=1 and FtrFatura=@p0; delete TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=@p0", wContrato)
        ' The name is built in SQL as Cliente plus the number, e.g. Cliente 88102, which the
        ' assertions compare against. wEmail lets the e-mail test store lists and malformed
        ' addresses.
        FSql("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldEndereco, CldNumero, CldBairro, CldCidade, CldEstado, CldCep, CldPessoa, CldCpfCnpj, CldSituacao, CldConveniada, CldTelefone, CldEmail, CldContato, CldDiaDeCorte, CldPcMulta, CldPcMora, CldAdesao, CldDtHrAlt) values (@p0, 1, 'Cliente ' + ltrim(str(@p0)), 'Rua A', 10, 'Centro', 'Sao Paulo', 'SP', '01001-000', 2, 11222333000181, 1, 0, '(11)3333-4444', @p1, 'Contato', 25, 2, 1, '2024-01-01', '2024-01-01')", wContrato, wEmail)
        ' Billed 40 days ago, due 10 days ago, value 150. It is paid 3 days ago only when
        ' wSituacao is 2.
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrFaturamento, FtrVencimento, FtrVrLiquido, FtrVrBruto, FtrPagamento, FtrVrPagamento) values (1, @p0, @p0, @p1, @p2, 150, 150, @p3, @p4)", wContrato, Today.AddDays(-40), Today.AddDays(-10), FSePaga(Today.AddDays(-3)), FSePaga(150D))
        ' A paid title gets payment form 3 and account 101. The reversal test reads account 101
        ' from the occurrence and sets 88204 to form 1 to get a refusal.
        FSql("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao, DbtPagamento, DbtCredito, DbtVrPagamento, DbtFormaPagamento, DbtCtaConta, DbtDtHrPgt) values (1, 1, @p0, @p1, 150, @p2, @p3, @p3, @p4, @p5, @p6, @p7)", wContrato, Today.AddDays(-10), wSituacao, FSePaga(Today.AddDays(-3)), FSePaga(150D), FSePaga(3), FSePaga(101), FSePaga(Now.AddDays(-3)))
    End Sub

    ''' <summary>Abre FRMCLDI1 pelo menu e pesquisa wTexto (contrato, CPF/CNPJ ou nome).</summary>
    Private Shared Function FContratos(wTexto As String) As FRMCLDI1
        Dim wFrm As FRMCLDI1 = Nothing
        ' Opening runs inside FResponder so a dialog shown on load cannot block the test.
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCLDI1"), FRMCLDI1))
        wFrm.ContratoTxt.Text = wTexto
        FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
        Return wFrm
    End Function

    <Fact>
    Public Sub Contratos_NumeroNovoIncluiEAlteracaoFicaRegistrada()
        ' Both the contract and its occurrences are deleted. The number is then new, and the
        ' occurrence read later can only come from this run.
        FSql("delete TB_CLD where CldContrato=88101; delete TB_OCR where OcrTabela='TB_CLD' and OcrChave='000088101'")
        Dim wFrm = FContratos("88101")
        Try
            ' An unknown contract number leaves the form ready for inclusion, with saving enabled.
            Assert.True(wFrm.GravarBtn.Enabled)
            wFrm.NomeTxt.Text = "Transportes Clientes Teste" : wFrm.EnderecoTxt.Text = "Rua A" : wFrm.NumeroTxt.Text = "10" : wFrm.BairroTxt.Text = "Centro"
            wFrm.CepTxt.Text = "01001-000" : wFrm.CpfCnpjTxt.Text = "11222333000181" : wFrm.TelefoneTxt.Text = "1133334444" : wFrm.DiaDeCorteTxt.Text = "25"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' Company 1, situation 1, fine 2.00 and interest 1.00 were not typed, so they come
            ' from the screen's defaults. str(...,5,2) fixes two decimals.
            Assert.Equal("Transportes Clientes Teste|1|1|2.00|1.00", FSql("select CldNome+'|'+ltrim(str(CldEmpresa))+'|'+ltrim(str(CldSituacao))+'|'+ltrim(str(CldPcMulta,5,2))+'|'+ltrim(str(CldPcMora,5,2)) from TB_CLD where CldContrato=88101"))
            ' Searching again loads the stored row, so the next save is an alteration rather than
            ' an inclusion.
            wFrm.ContratoTxt.Text = "88101"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            wFrm.NomeTxt.Text = "Transportes Clientes Alterado"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.Equal("Transportes Clientes Alterado", FSql("select CldNome from TB_CLD where CldContrato=88101"))
            ' The altered name must appear in the newest TB_OCR entry under the padded key
            ' 000088101.
            Assert.Contains("Transportes Clientes Alterado", FOcr("TB_CLD", "000088101"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_GravarRecusaContratoAlteradoPorOutroUsuario()
        SDados(88102, 1)
        Dim wFrm = FContratos("88102")
        Try
            ' CldDtHrAlt is changed after the form loaded the contract. The row then differs from
            ' the one the form holds, and the save must be refused with Cliente 88102 left in
            ' place.
            FSql("update TB_CLD set CldDtHrAlt='2024-02-01T00:00:00' where CldContrato=88102")
            wFrm.NomeTxt.Text = "Cliente Concorrente"
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn)), Function(m) m.Contains("alterado ou excluído por outro usuário"))
            Assert.Equal("Cliente 88102", FSql("select CldNome from TB_CLD where CldContrato=88102"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_IncluirContratoGravadoPorOutroUsuarioNaoDeixaTransacaoAberta()
        FSql("delete TB_CLD where CldContrato=88103")
        Dim wFrm = FContratos("88103")
        Try
            wFrm.NomeTxt.Text = "Cliente Inclusao Repetida" : wFrm.EnderecoTxt.Text = "Rua A" : wFrm.NumeroTxt.Text = "10" : wFrm.BairroTxt.Text = "Centro"
            wFrm.CepTxt.Text = "01001-000" : wFrm.CpfCnpjTxt.Text = "11222333000181" : wFrm.TelefoneTxt.Text = "1133334444" : wFrm.DiaDeCorteTxt.Text = "25"
            ' The row is inserted while the form still treats 88103 as new, so its inclusion meets
            ' an existing contract.
            FSql("insert TB_CLD (CldContrato, CldEmpresa, CldNome) values (88103, 1, 'Cliente Outro Usuario')")
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn)), Function(m) m.Contains("Contrato já cadastrado"))
            ' After the refusal, @@trancount must show no transaction still open.
            Assert.Equal(0, CInt(FSql("select @@trancount")))
        Finally
            ' Rolls back anything left open so a failure cannot carry a transaction into the next
            ' test. The Programa collection runs its tests one after another.
            FSql("if @@trancount>0 rollback tran")
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_PesquisaPorNomeListaEDuploCliqueAbreOContrato()
        SDados(88121, 1) : SDados(88122, 2)
        ' The text cliente 8812 matches the two names SDados built, Cliente 88121 and Cliente
        ' 88122. The result is two rows and the list tab, index 3.
        Dim wFrm = FContratos("cliente 8812")
        Try
            Assert.Equal(2, wFrm.DvwContratos.RowCount)
            Assert.Equal(3, wFrm.ContratosTbc.SelectedIndex)
            ' Double-clicking row 1 on the contract column must load 88122 with its one title.
            FResponder(Sub() SDuploClique(wFrm.DvwContratos, "contrato", 1))
            Assert.Equal("Cliente 88122", wFrm.NomeTxt.Text)
            Assert.Equal(1, wFrm.DvwTitulos.RowCount)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_CepPreencheOEnderecoOuAvisaCepInexistente()
        FSql("delete TB_CLD where CldContrato=88103")
        Dim wFrm = FContratos("88103")
        Try
            ' An eight-digit CEP with no hyphen. The expected result shows it formatted as
            ' 01001-000, with street, district, city and state filled in.
            wFrm.CepTxt.Text = "01001000" : wFrm.NumeroTxt.Text = "10"
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarCepBtn))
            Assert.Equal("Praça da Sé|Sé|São Paulo|SP|01001-000", $"{wFrm.EnderecoTxt.Text}|{wFrm.BairroTxt.Text}|{wFrm.CidadeTxt.Text}|{wFrm.EstadoTxt.Text}|{wFrm.CepTxt.Text}")
            Assert.Contains(lMsg, Function(m) m.Contains("CEP válido para números lado"))
            ' An unknown CEP must give the inexistent message instead of an address.
            wFrm.CepTxt.Text = "99999999"
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarCepBtn)), Function(m) m.Contains("CEP inexistente"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_ContratoDeCobrancaTrocadoDepoisDeRecusarInexistente()
        SDados(88104, 1) : SDados(88105, 1)
        FSql("delete TB_CLD where CldContrato=88199")
        Dim wFrm = FContratos("88104")
        Try
            ' Answers in order: 88199 to the first input box, refused because that contract was
            ' deleted; S to the refusal; 88105 to the new prompt; S to confirm.
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.CobCobrancaLbl), "88199", "S", "88105", "S"), Function(m) m.Contains("Contrato inexistente: 88199"))
            Assert.Equal(88105, FSql("select CldCobranca from TB_CLD where CldContrato=88104"))
            Assert.Contains("CT.cobrança alterado", FOcr("TB_CLD", "000088104"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Contratos_ListaDeEmailsSeparaEnderecosEApontaOsMalFormados()
        ' 88106 holds two addresses separated by a semicolon, one starting with a capital. 88107
        ' holds one address with two @ signs.
        SDados(88106, 1, "Um@teste.example;dois@teste.example") : SDados(88107, 1, "mau@x.example@y.example")
        Dim wFrm = FContratos("")
        Try
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.EmailBtn))
            ' Each address of 88106 must become its own tab-separated line of contract, name and
            ' address, with Um written as um.
            Dim lLinhas = IO.File.ReadAllLines(IO.Path.Combine(wpPastaDocumentos, "JalviRenEmails.xls"), Text.Encoding.GetEncoding(850))
            Assert.Contains($"88106{vbTab}Cliente 88106{vbTab}um@teste.example", lLinhas)
            Assert.Contains($"88106{vbTab}Cliente 88106{vbTab}dois@teste.example", lLinhas)
            ' The malformed address is left out of the file and reported by contract in a message.
            Assert.Contains(lMsg, Function(m) m.Contains("Contratos com erro no e-mail") And m.Contains("88107"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>Pesquisa o contrato e seleciona a sua fatura.</summary>
    Private Shared Function FFatura(wContrato As Integer) As FRMCLDI1
        Dim wFrm = FContratos(wContrato.ToString)
        ' Tab 1 holds the contract's titles. Making the first fatura cell current selects the only
        ' title SDados created.
        wFrm.ContratosTbc.SelectedIndex = 1
        wFrm.DvwTitulos.CurrentCell = wFrm.DvwTitulos("fatura", 0)
        Return wFrm
    End Function

    <Fact>
    Public Sub Faturas_NovoVencimentoGravadoNoTituloEmAberto()
        SDados(88108, 1)
        Dim wFrm = FFatura(88108)
        Try
            ' Twenty days ahead, typed as dd/MM/yyyy.
            wFrm.NovoVencimentoTxt.Text = Today.AddDays(20).ToString("dd/MM/yyyy")
            ' S answers the confirmation. The new due date must reach TB_DBT.
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.AlterarVencimentoBtn), "S")
            Assert.Equal(Today.AddDays(20), CDate(FSql("select DbtVencimento from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88108")))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Faturas_DadosDaNfGravadosExibidosEApagados()
        SDados(88109, 1)
        Dim wFrm = FFatura(88109)
        Try
            ' NF number, verification code and issue date and time are all filled before saving.
            wFrm.NfTxt.Text = "4321" : wFrm.CodigoVerificacaoTxt.Text = "ABCD1234"
            wFrm.NfEmitidaEmDataTxt.Text = Today.ToString("dd/MM/yyyy") : wFrm.NfEmitidaEmHoraTxt.Text = "10:00:00"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarDadosNfBtn))
            Assert.Equal("4321|ABCD1234", FSql("select ltrim(str(FtrNf))+'|'+FtrCodigoVerificacao from TB_FTR where FtrEmpresa=1 and FtrFatura=88109"))
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.VisualizarNfBtn))
            ' Viewing writes Fatura.html, whose text must carry the number and the verification
            ' code as query parameters.
            Assert.Contains("nf=4321&verificacao=ABCD1234", IO.File.ReadAllText(IO.Path.Combine(wpPastaDocumentos, "Fatura.html")))
            ' S confirms the deletion. FtrNf must become NULL.
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.ApagarDadosNfBtn), "S")
            Assert.IsType(Of DBNull)(FSql("select FtrNf from TB_FTR where FtrEmpresa=1 and FtrFatura=88109"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Faturas_EstornoDoPagamentoReabreOTitulo()
        SDados(88110, 2)
        Dim wFrm = FFatura(88110)
        Try
            ' The reversal button is enabled here because SDados(88110, 2) created a paid title.
            Assert.True(wFrm.EstornarPagamentoBtn.Enabled)
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.EstornarPagamentoBtn), "S")
            ' 1| means situation 1 again and no payment date. isnull turns the NULL date into an
            ' empty string.
            Assert.Equal("1|", FSql("select ltrim(str(DbtSituacao))+'|'+isnull(convert(varchar(10), DbtPagamento, 103), '') from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88110"))
            Assert.IsType(Of DBNull)(FSql("select FtrPagamento from TB_FTR where FtrEmpresa=1 and FtrFatura=88110"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    Private Shared Function FTitulos() As FRMDBTC2
        Dim wFrm As FRMDBTC2 = Nothing
        ' Opened inside FResponder so dialogs shown on load are answered.
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC2_B"), FRMDBTC2))
        Return wFrm
    End Function

    Private Shared Function FFaturas(wDvw As DataGridView) As List(Of Integer)
        ' Each row's fatura cell becomes a number. IndexOf on this list finds a title's row
        ' whatever the grid's order.
        Return wDvw.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(FInteiro(r.Cells("fatura").Value))).ToList
    End Function

    <Fact>
    Public Sub Titulos_EmAbertoPorVencimentoEPagosPorPagamento()
        SDados(88201, 1) : SDados(88202, 2)
        Dim wFrm = FTitulos()
        Try
            ' Index 1 lists open titles by due date. The range is the single day 10 days ago,
            ' SDados's due date.
            wFrm.SituacaoCbx.SelectedIndex = 1
            wFrm.VencimentoDePkr.Value = Today.AddDays(-10) : wFrm.VencimentoAtePkr.Value = Today.AddDays(-10)
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Contains(88201, FFaturas(wFrm.DvwTitulos))
            Assert.DoesNotContain(88202, FFaturas(wFrm.DvwTitulos))
            ' Index 2 lists paid titles by payment date. The range is the single day 3 days ago,
            ' when SDados paid 88202.
            wFrm.SituacaoCbx.SelectedIndex = 2
            wFrm.PagamentoCreditoDePkr.Value = Today.AddDays(-3) : wFrm.PagamentoCreditoAtePkr.Value = Today.AddDays(-3)
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Contains(88202, FFaturas(wFrm.DvwTitulos))
            Assert.DoesNotContain(88201, FFaturas(wFrm.DvwTitulos))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Titulos_EstornoPeloPagamentoSoEmBaixaManual()
        SDados(88203, 2) : SDados(88204, 2)
        ' Form 1 makes 88204 a title that was not written off manually.
        FSql("update TB_DBT set DbtFormaPagamento=1 where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88204")
        Dim wFrm = FTitulos()
        Try
            wFrm.SituacaoCbx.SelectedIndex = 2
            wFrm.PagamentoCreditoDePkr.Value = Today.AddDays(-3) : wFrm.PagamentoCreditoAtePkr.Value = Today.AddDays(-3)
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' The double-click on the pagamento cell of 88204 must be refused with the message
            ' about manual write-offs.
            Assert.Contains(FResponder(Sub() SDuploClique(wFrm.DvwTitulos, "pagamento", FFaturas(wFrm.DvwTitulos).IndexOf(88204))), Function(m) m.Contains("títulos baixados manualmente"))
            ' E answers the first input and S confirms. 88203 must return to situation 1, and the
            ' occurrence must name account 101 from SDados.
            FResponder(Sub() SDuploClique(wFrm.DvwTitulos, "pagamento", FFaturas(wFrm.DvwTitulos).IndexOf(88203)), "E", "S")
            Assert.Equal(1, FSql("select DbtSituacao from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88203"))
            Assert.Contains("Pagamento estornado: conta 101", FOcr("TB_DBT", "1|1|88203"))
            ' 88204 keeps situation 2, untouched by the refused reversal.
            Assert.Equal(2, FSql("select DbtSituacao from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88204"))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Titulos_ResumoAnualSomaOFaturamentoDoContrato()
        SDados(88205, 1)
        Dim wFrm = FTitulos()
        Try
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.ResumoAnualBtn))
            ' Single requires exactly one row for 88205. It must show one month and a total of
            ' 150, SDados's single invoice.
            Dim wLinha = wFrm.DvwTitulos.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("ct").Value) = 88205)
            Assert.Equal("1|150", $"{wLinha.Cells("meses").Value}|{CInt(Fdecimal(wLinha.Cells("total").Value))}")
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Titulos_SaldoDeMotoristasComDebitoVencidoEImpressao()
        ' scope_identity in the same batch returns the new matrícula.
        Dim wMatricula = CInt(FSql("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao) values ('Motorista Saldo', 8821, 1); select convert(int, scope_identity())"))
        FSql("delete TB_FTM where FtmNumero=88210001; delete TB_DBT where DbtTipo=2 and DbtDocumento=88210001")
        ' TB_FTM ties document 88210001 to the driver. A tipo 2 debit of 80.00 due 5 days ago
        ' makes it overdue.
        FSql("insert TB_FTM (FtmNumero, FtmMatricula) values (88210001, @p0); insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 2, 88210001, @p1, 80.00, 1)", wMatricula, Today.AddDays(-5))
        Dim wFrm = FTitulos()
        Try
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.SaldoMotoristasBtn))
            ' Single requires exactly one row for the new driver.
            Dim wLinha = wFrm.DvwQRT.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("matr").Value) = wMatricula)
            Assert.Equal("QRT", wLinha.Cells("QRT").Value)
            ' O duplo clique no canto do grid
            Assert.Empty(FResponder(Sub() MonoTests.SClicarDvw(wFrm.DvwQRT, 5, 5)))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub
    <Fact>
    Public Sub Inadimplentes_ListaDoContratoEContatoComNovaPrevisao()
        SDados(88301, 1)
        ' A second title, not yet due, so one title is selected among two.
        FSql("delete TB_FTR where FtrEmpresa=1 and FtrFatura=88399; delete TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88399")
        ' Invoice 88399 on the same contract: billed today, 50, due in 20 days, so not overdue.
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrFaturamento, FtrVrLiquido) values (1, 88399, 88301, @p0, 50); insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, 88399, @p1, 50, 1)", Today, Today.AddDays(20))
        Dim wFrm As FRMDBTC3 = Nothing
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC3_B"), FRMDBTC3))
        Try
            ' Two texts are expected. The answers used in order are 88301,abc and then 88301.
            Assert.Equal(2, FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), "88301,abc", "88301").Count)
            Assert.Equal(88301, CInt(FInteiro(wFrm.DvwDevedores("CT/Pref", 0).Value)))
            wFrm.DvwDevedores.CurrentCell = wFrm.DvwDevedores("nome", 0)
            wFrm.DvwTitulos.CurrentCell = wFrm.DvwTitulos("fatura", 0) : wFrm.DvwTitulos.Rows(0).Selected = True
            ' Only the overdue 150 counts as vencido. The 50 of 88399 is not due yet.
            Assert.StartsWith("Vencido R$ 150,00", wFrm.TotaisTxt.Text)
            ' The contact panel is opened before the occurrence and the promised date are typed.
            ProgramaFixture.SClicar(wFrm.ContatoPnl)
            wFrm.OcorrenciaTxt.Text = "Prometeu pagar"
            ' More than 120 days ahead is refused.
            wFrm.PagamentoTxt.Text = Today.AddDays(200).ToString("dd/MM/yyyy")
            ' A date 200 days ahead must be refused, leaving DbtPagamento NULL.
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.IsType(Of DBNull)(FSql("select DbtPagamento from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88301"))
            wFrm.PagamentoTxt.Text = Today.AddDays(5).ToString("dd/MM/yyyy")
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' Five days ahead is accepted and stored in DbtPagamento of 88301. The occurrence
            ' quotes both the text and the date.
            Assert.Equal(Today.AddDays(5), CDate(FSql("select DbtPagamento from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88301")))
            Dim wOcorrencia = FOcr("TB_DBT", "1|1|88301")
            Assert.Contains("Prometeu pagar", wOcorrencia)
            Assert.Contains($"para {Today.AddDays(5):dd/MM/yyyy}", wOcorrencia)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub Inadimplentes_SemDireitoANaoCobrarCadaTituloGuardaOSeuIndicador()
        SDados(88302, 1)
        ' A title not to collect, shown first, and one to collect, which is the current row.
        FSql("update TB_DBT set DbtNaoCobrar=1 where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88302")
        FSql("delete TB_FTR where FtrEmpresa=1 and FtrFatura=88398; delete TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88398")
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrFaturamento, FtrVrLiquido) values (1, 88398, 88302, @p0, 50); insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, 88398, @p1, 50, 1)", Today, Today.AddDays(-5))
        ' A login with no permissions opens the screen.
        Dim wLogin = wpLogin : wpLogin = "SemDireito"
        Dim wFrm As FRMDBTC3 = Nothing
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC3_B"), FRMDBTC3))
        Try
            wFrm.CobrarCbx.SelectedIndex = 0
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), "88302")
            wFrm.DvwDevedores.CurrentCell = wFrm.DvwDevedores("nome", 0)
            ' Both titles are selected, with row 1 as the current one, so saving touches two
            ' titles with different flags.
            wFrm.DvwTitulos.CurrentCell = wFrm.DvwTitulos("fatura", 1) : wFrm.DvwTitulos.Rows(0).Selected = True : wFrm.DvwTitulos.Rows(1).Selected = True
            ProgramaFixture.SClicar(wFrm.ContatoPnl)
            ' For this login the check box is disabled, so it cannot change either flag.
            Assert.False(wFrm.NaoCobrarChk.Enabled)
            wFrm.OcorrenciaTxt.Text = "Sem contato"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' Each title keeps its own flag: 88302 stays True and 88398 stays NULL. NULL
            ' interpolates as empty, giving True|.
            Assert.Equal("True|", $"{FSql("select DbtNaoCobrar from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88302")}|{FSql("select DbtNaoCobrar from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=88398")}")
            ' The occurrence must not mention COBRAR, showing no flag change was logged.
            Assert.DoesNotContain("COBRAR", FOcr("TB_DBT", "1|1|88302"))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ' Restores the login swapped before opening.
            wpLogin = wLogin
        End Try
    End Sub

    <Fact>
    Public Sub Vouchers_NovaSequenciaImpressaComProtocoloEEnvelope()
        SDados(88401, 1)
        ' Clearing earlier sequences lets the new one start at 000001.
        FSql("delete TB_BLT where BltContrato=88401")
        Dim wFrm As FRMBLTI1 = Nothing
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMBLTI1"), FRMBLTI1))
        Try
            wFrm.CldContratoTxt.Text = "88401"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal("Cliente 88401", wFrm.CldNomeTxt.Text)
            wFrm.BltQtBoletosTxt.Text = "15"
            ' 15 is not a multiple of 10 and must be refused.
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.NovaSequenciaBtn)), Function(m) m.Contains("múltipla de 10"))
            wFrm.BltQtBoletosTxt.Text = "20" : wFrm.BltCcTxt.Text = "RH"
            ' S confirms. 20 vouchers follow, numbered 88401000001 to 88401000020: the contract
            ' followed by a six-digit sequence.
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.NovaSequenciaBtn), "S")
            Assert.Equal("88401000001|88401000020", FSql("select ltrim(str(BltBoletoInicial,15))+'|'+ltrim(str(BltBoletoFinal,15)) from TB_BLT where BltContrato=88401"))
            ' The first sequence row is selected. Final number 88401000002 limits printing to
            ' vouchers 001 and 002, so 003 must be absent.
            wFrm.Dvw.CurrentCell = wFrm.Dvw("núm.inicial", 0) : wFrm.Dvw.Rows(0).Selected = True
            wFrm.BltBoletoFinalTxt.Text = "88401000002"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirBtn), "S")
            Dim wImpresso = IO.File.ReadAllText(IO.Path.Combine(wpPastaDocumentos, "Arquivo.txt"))
            Assert.Contains("Contrato 88401 C.custo RH", wImpresso)
            Assert.Contains("Voucher 001-", wImpresso)
            Assert.DoesNotContain("Voucher 003-", wImpresso)
            ' The protocol covers the whole sequence, 20 spelled out, 001 to 020, not only the
            ' printed range.
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProtocoloBtn))
            Assert.Contains("Segue anexo 20 (vinte) boletos numerados de 001 a 020", IO.File.ReadAllText(IO.Path.Combine(wpPastaDocumentos, "protocolo.html")))
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.EnvelopeBtn))
            ' The envelope must carry the client name found by the contract search.
            Assert.Contains("Cliente 88401", IO.File.ReadAllText(IO.Path.Combine(wpPastaDocumentos, "envelope.html")))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub
End Class
