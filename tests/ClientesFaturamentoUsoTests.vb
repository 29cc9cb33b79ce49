''' <summary>Contratos, títulos, faturas e históricos pelo menu (contratos e faturas 8618x, históricos 8611 e 8612).</summary>
<Collection("Programa")>
Public Class ClientesFaturamentoUsoTests

    Private Shared Function FSql(wSql As String, ParamArray aParametros As Object()) As Object
        Return ProgramaFixture.FEscalar(wSql, aParametros)
    End Function

    ''' <summary>
    ''' Forwards to the fixture's FResponder, passing the chosen DialogResult by name. It is Yes
    ''' unless a test asks for No.
    ''' </summary>
    Private Shared Function FResponder(wAcao As Action, Optional wBotao As DialogResult = DialogResult.Yes) As List(Of String)
        Return ProgramaFixture.FResponder(wAcao, wBotao:=wBotao)
    End Function

    ''' <summary>Contrato wFatura (pessoa jurídica, sem dados de conta) com a fatura de mesmo número em aberto e uma corrida faturada das 08:00 às 08:30.</summary>
    Private Shared Sub SFatura(wFatura As Integer)
        ' Every row keyed by wFatura is deleted first, so the same numbers can be used on each
        ' run.
        FSql("delete TB_CLD where CldContrato=@p0; delete TB_FTR where FtrFatura=@p0; delete TB_DBT where DbtDocumento=@p0; delete TB_CRF where CrfContrato=@p0", wFatura)
        ' The contract is numbered like the invoice and has CldPessoa 2. The FRMCLDI1 test checks
        ' that saving keeps CldPessoa at 2.
        FSql("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldEndereco, CldNumero, CldBairro, CldCidade, CldEstado, CldCep, CldPessoa, CldCpfCnpj, CldSituacao, CldConveniada, CldTelefone, CldEmail, CldContato, CldDiaDeCorte, CldPcMulta, CldPcMora, CldAdesao, CldDtHrAlt, CldTributos, CldOrdenacao)" &
             " values (@p0, 1, @p1, 'Rua A', 10, 'Centro', 'Sao Paulo', 'SP', '01001-000', 2, 11222333000181, 1, 2, '(11)3333-4444', 'cli@teste.example', 'Contato', 25, 2, 1, '2024-01-01', '2024-01-01', 1, 1)", wFatura, $"Cliente Uso {wFatura}")
        ' Invoice on company 1: billed yesterday, due in ten days, covering the last 30 days, with
        ' 50 in rides and 50 net.
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrCorridas, FtrVrEmpresa1, FtrVrEmpresa2, FtrVrConveniadas, FtrVrLiquido, FtrSituacao, FtrTributos, FtrFaturamento, FtrVencimento, FtrDtHrAlt, FtrFaturamentoDe, FtrFaturamentoAte)" &
             " values (1, @p0, @p0, 1, 50, 50, 0, 0, 50, 1, 1, @p1, @p2, @p1, @p3, @p1)", wFatura, Today.AddDays(-1), Today.AddDays(10), Today.AddDays(-30))
        ' Open title for the same document number: 50, due in ten days, matching the invoice.
        FSql("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtVrDebito, DbtVencimento, DbtDtHrAlt) values (1, 1, @p0, 1, 50, @p1, @p2)", wFatura, Today.AddDays(10), Now)
        ' Ride tied to the invoice through CrfFatura and CrfEmpresaFtr. It runs from 08:00 to
        ' 08:30, two days ago, and FRMFTRC1 must show and keep these times.
        FSql("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfEmpresaFtr, CrfFatura, CrfSituacao, CrfVrCorrida, CrfPrefixo, CrfData, CrfInicio, CrfTermino, CrfVoucher, CrfOrigem, CrfDestino, CrfUsuario)" &
             " values (1, 9, @p0, @p0, 1, @p0, 5, 50, 10, @p1, '08:00', '08:30', @p0, 'Rua A', 'Rua B', 'Maria Silva')", wFatura, Today.AddDays(-2))
    End Sub

    ''' <summary>Abre TSMFTRC1 como usuário não master e pesquisa a fatura wFatura.</summary>
    Private Shared Function FFatura(wFatura As Integer) As FRMFTRC1
        ' Master is saved and set false only while the screen opens. Finally restores it even if
        ' opening fails, before the search runs.
        Dim wFrm As FRMFTRC1 = Nothing, wMaster = Master
        Master = False
        Try
            FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMFTRC1"), FRMFTRC1))
        Finally
            Master = wMaster
        End Try
        ' Searches by index 1 of PesquisarPorCbx, with situation index 0, for the invoice number.
        ' The single-row assertion lets callers act on row 0.
        wFrm.PesquisarPorCbx.SelectedIndex = 1 : wFrm.DbtSituacaoCbx.SelectedIndex = 0
        wFrm.ContratoFaturaTxt.Text = wFatura.ToString
        Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
        Assert.True(wFrm.DvwFaturas.RowCount = 1, String.Join(" / ", lMsg))
        Return wFrm
    End Function

    <Fact>
    Public Sub FRMCLDI1_ContratoAlteradoMantemATipoDePessoa()
        SFatura(86181)
        Dim wFrm As FRMCLDI1 = Nothing
        ' Opening runs inside FResponder so any dialog shown on load is answered.
        FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCLDI1"), FRMCLDI1))
        Try
            wFrm.ContratoTxt.Text = "86181"
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            wFrm.NomeTxt.Text = "Cliente Uso Alterado"
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' str turns CldPessoa into its digit, so a save that lost the person type would not
            ' end in |2.
            Assert.True("Cliente Uso Alterado|2" = FTexto(FSql("select CldNome+'|'+ltrim(str(CldPessoa)) from TB_CLD where CldContrato=86181"), 0), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTC2_FechamentoPermitidoAparecePagosPorPagamento()
        ' The value Configurar returns is written back in Finally, so the closing option is on
        ' only for this test.
        Dim wAntes = ProgramaFixture.Configurar("FRMDBTC2/fechamento", "1")
        Dim wFrm As FRMDBTC2 = Nothing
        Try
            FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC2_B"), FRMDBTC2))
            ' Opened through TSMDBTC2_B with the option set, the screen starts at situation index
            ' 2 and shows the closing check box. Checking it moves the type to index 1 and hides
            ' it.
            Assert.Equal(2, wFrm.SituacaoCbx.SelectedIndex)
            Assert.True(wFrm.FechamentoChk.Visible)
            wFrm.FechamentoChk.Checked = True
            Assert.Equal("1|False", $"{wFrm.TipoCbx.SelectedIndex}|{wFrm.TipoCbx.Visible}")
        Finally
            ProgramaFixture.Configurar("FRMDBTC2/fechamento", wAntes)
            If wFrm IsNot Nothing Then ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_GravaACorridaComHorarios()
        SFatura(86182)
        Dim wFrm = FFatura(86182)
        Try
            ' The times come from the ride SFatura inserted, 08:00 to 08:30.
            Assert.Equal("08:00|08:30", $"{wFrm.CrfInicioTxt.Text}|{wFrm.CrfTerminoTxt.Text}")
            wFrm.CrfDestinoTxt.Text = "Congonhas"
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' convert(varchar(8)) renders the start as hh:mm:ss. 08:00:00 proves the save changed
            ' the destination and left the start as loaded.
            Assert.True("Congonhas|08:00:00" = FTexto(FSql("select CrfDestino+'|'+convert(varchar(8), CrfInicio) from TB_CRF where CrfFatura=86182"), 0), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_GerarPdfCriaAPastaDaFaturaNaHospedagemEEnviaPorEmail()
        SFatura(86183)
        ' This update sets the delivery type that the e-mail question below depends on.
        FSql("update TB_CLD set CldTipoEnvio=1 where CldContrato=86183")
        ' A pasta da fatura (faturas/f0/56/) não existe na hospedagem.
        Dim wHospedagem = Environment.GetEnvironmentVariable("SOLNOLOR_HOST")
        ' The invoice folder is built by FPastaWeb under the hosting root from SOLNOLOR_HOST. It
        ' is deleted so the screen itself must create it.
        Dim wPasta = IO.Path.Combine(wHospedagem, FPastaWeb("faturas/f", 86183))
        If IO.Directory.Exists(wPasta) Then IO.Directory.Delete(wPasta, True)
        Dim wFrm = FFatura(86183)
        Try
            ' The single row is selected and PDF generation is checked, so the print button acts
            ' on this invoice.
            wFrm.DvwFaturas.Rows(0).Selected = True
            wFrm.GerarPdfChk.Checked = True
            ' O cliente recebe a fatura por e-mail: a tela pergunta se a envia, e o Não gera o PDF sem enviá-la.
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), DialogResult.No)
            Assert.True(lMsg.Any(Function(m) m.StartsWith("Quer enviar por e-mail?")) And Not wFrm.EnviarEmailChk.Checked, String.Join(" / ", lMsg))
            ' The URL saved on the invoice must lie in that folder. It must also point to a file,
            ' under the hosting root, that holds the client's name.
            Dim wUrl = FTexto(FSql("select FtrUrlFatura from TB_FTR where FtrEmpresa=1 and FtrFatura=86183"), 0)
            Assert.True(wUrl.StartsWith(FPastaWeb("faturas/f", 86183)), String.Join(" / ", lMsg))
            Assert.Contains("Cliente Uso 86183", IO.File.ReadAllText(IO.Path.Combine(wHospedagem, wUrl)))
            ' Com o e-mail de faturamento do cliente, o Sim envia o resumo da fatura.
            FSql("update TB_CLD set CldEmailFaturamento=@p1 where CldContrato=@p0", 86183, "fatura86183@cliente.example")
            ' Mailbox under SOLNOLOR_OUT/mail/new. Files present before the click are remembered,
            ' so Except keeps only mail written by this send.
            Dim wCaixa = IO.Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_OUT"), "mail", "new"), aAntes = IO.Directory.GetFiles(wCaixa)
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), DialogResult.Yes)
            ' Passes only when the obs column reads 1-Envio OK and some new mail is addressed to
            ' the billing address and names invoice 86183.
            Assert.True(FTexto(wFrm.DvwFaturas.Item("obs", 0).Value, 0) = "1-Envio OK" And IO.Directory.GetFiles(wCaixa).Except(aAntes).Select(Function(f) IO.File.ReadAllText(f)).Any(Function(t) t.Contains("To: fatura86183@cliente.example") And t.Contains("/ fatura 86183")), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMHTRI1_HistoricosGravadosAbremAConsultaDeFaturas()
        ' Deleting first lets the screen create both codes anew on every run.
        FSql("delete TB_HTR where HtrHistorico in (8611, 8612)")
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMHTRI1"), FRMHTRI1)
        Try
            ' Each array holds code, name and title, and multiplier: 8611 with -1 and 8612 with 1.
            ' Type C, situation 1, PIX type 6 and accounts 1.1 are typed the same for both.
            For Each aHtr In {({"8611", "Rec. a menor", "-1"}), ({"8612", "Rec. a maior", "1"})}
                FResponder(Sub() ProgramaFixture.SClicar(wFrm.NovoBtn))
                wFrm.HistoricoTxt.Text = aHtr(0) : wFrm.NomeTxt.Text = aHtr(1) : wFrm.TituloTxt.Text = aHtr(1) : wFrm.TipoTxt.Text = "C"
                wFrm.MultiplicadorTxt.Text = aHtr(2) : wFrm.SituacaoTxt.Text = "1" : wFrm.TipoPixTxt.Text = "6" : wFrm.ContasTxt.Text = "1.1"
                FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Next
            ' Only 8611 is read back. concat joins its title, multiplier, situation, PIX type and
            ' accounts.
            Assert.Equal("Rec. a menor|-1|1|6|1.1", FTexto(FSql("select concat(HtrTitulo, '|', HtrMultiplicador, '|', HtrSituacao, '|', HtrTipoPix, '|', HtrContas) from TB_HTR where HtrHistorico=8611"), 0))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
        ' Both FRMFTRC2 history settings point to the codes just saved. The previous values are
        ' kept for Finally.
        Dim aAntes = {ProgramaFixture.Configurar("FRMFTRC2-Histórico faturas recebidas a menor", "8611"), ProgramaFixture.Configurar("FRMFTRC2-Histórico faturas recebidas a maior (multa/juros)", "8612")}
        Dim wFtrc2 As Form = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFtrc2 = ProgramaFixture.FAbrir("TSMFTRC2"))
            ' No message and an undisposed form show that TSMFTRC2 opens with these histories
            ' configured.
            Assert.True(lMsg.Count = 0 And Not wFtrc2.IsDisposed, String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.Configurar("FRMFTRC2-Histórico faturas recebidas a menor", aAntes(0))
            ProgramaFixture.Configurar("FRMFTRC2-Histórico faturas recebidas a maior (multa/juros)", aAntes(1))
            If wFtrc2 IsNot Nothing Then ProgramaFixture.SFechar(wFtrc2)
        End Try
    End Sub
End Class
