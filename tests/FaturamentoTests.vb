''' <summary>
''' Menu Faturamento (T06), cada tela aberta como o menu a abre, sobre dados que cada teste cria
''' (contratos e faturas 948xx; corridas do prestador 1, tipo 9).
''' </summary>
<Collection("Programa")>
Public Class FaturamentoTests

    ''' <summary>Contrato wContrato com a fatura de mesmo número (empresa 1, em aberto) e duas corridas faturadas (50,00 e 30,00),
    ''' mais uma corrida depositada a faturar (20,00).</summary>
    Private Shared Sub SCriar(wContrato As Integer, Optional wPrevia As Boolean = True)
        ' Before each test, the contract, the invoice with the same number, its debit, its rides
        ' and its detail lines are deleted under that number. Each test then starts from the rows
        ' inserted below, and reruns do not pile up duplicates.
        For Each wSql In {"delete TB_CLD where CldContrato=@p0", "delete TB_FTR where FtrFatura=@p0", "delete TB_DBT where DbtDocumento=@p0",
                          "delete TB_CRF where CrfContrato=@p0", "delete TB_DFT where DftFatura=@p0"}
            ' Each delete receives the contract number as @p0. The invoice and the debit document
            ' share that number, which is why one value serves all five tables.
            FSql(wSql, wContrato)
        Next
        ' Deletes the invoice occurrences left by earlier runs, whose keys have the form
        ' "1|invoice" as the tests below query them. The pattern "1|%n%" also matches any longer
        ' key that merely contains the digits. Without this delete, the count of exactly one
        ' occurrence in the preview test would fail on a rerun.
        FSql("delete TB_OCR where OcrTabela='TB_FTR' and OcrChave like @p0", $"1|%{wContrato}%")
        ' With wPrevia False, CldPrevia is stored as NULL rather than False, and the no-preview
        ' test depends on that. The client name "Cliente Faturamento n" is what the published
        ' invoice and the bank slip are later checked to contain.
        FSql("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldPrevia, CldTributos, CldSituacao, CldPessoa, CldCpfCnpj, CldOrdenacao) values (@p0, 1, @p1, @p2, 1, 1, 2, 11222333000181, 1)",
                                 wContrato, $"Cliente Faturamento {wContrato}", If(wPrevia, CObj(True), DBNull.Value))
        ' Invoice header for company 1: 2 slips worth 80 in total, matching the 50 and 30 rides
        ' inserted below. It is billed yesterday and due in 10 days, and the billing period runs
        ' from 30 days ago to yesterday (@p1 fills both FtrFaturamento and FtrFaturamentoAte). The
        ' due date in 10 days is what the open-invoice search later finds inside its window of 5
        ' to 15 days ahead.
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrCorridas, FtrVrEmpresa1, FtrVrEmpresa2, FtrVrConveniadas, FtrVrLiquido, FtrSituacao, FtrTributos, FtrFaturamento, FtrVencimento, FtrDtHrAlt, FtrFaturamentoDe, FtrFaturamentoAte)" &
                                 " values (1, @p0, @p0, 2, 80, 80, 0, 0, 80, 1, 1, @p1, @p2, @p1, @p3, @p1)", wContrato, Today.AddDays(-1), Today.AddDays(10), Today.AddDays(-30))
        ' Debit of type 1 for the same document, worth 80 with the same due date. Tests that
        ' remove or add a ride expect DbtVrDebito to follow the new invoice total.
        FSql("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtVrDebito, DbtVencimento, DbtDtHrAlt) values (1, 1, @p0, 1, 80, @p1, @p2)", wContrato, Today.AddDays(10), Now)
        ' Each array holds {QRU suffix, value, situation}. Rides 1 and 2 (50 and 30, situation 5)
        ' belong to the invoice. Ride 3 (20, situation 3) has no invoice and is the one still to
        ' be billed. Together they add up to 100, the amount the per-user count test expects.
        For Each aCrf In {({1, 50, 5}), ({2, 30, 5}), ({3, 20, 3})}
            ' The QRU is contract*10+suffix; for 94801 that gives 948011, 948012 and 948013. The
            ' same number also fills the voucher and the operation id. The billing company and
            ' invoice are set only for situation 5 and are NULL otherwise. Rides are dated two
            ' days ago, inside the five-day windows the listing tests search.
            FSql("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfEmpresaFtr, CrfFatura, CrfSituacao, CrfVrCorrida, CrfPrefixo, CrfData, CrfVoucher, CrfIdOperacao, CrfOrigem, CrfDestino, CrfUsuario)" &
                                     " values (1, 9, @p0, @p1, @p2, @p3, @p4, @p5, 10, @p6, @p0, @p0, 'Rua A', 'Rua B', 'Maria Silva')",
                                     wContrato * 10 + aCrf(0), wContrato, If(aCrf(2) = 5, CObj(1), DBNull.Value), If(aCrf(2) = 5, CObj(wContrato), DBNull.Value), aCrf(2), aCrf(1), Today.AddDays(-2))
        Next
    End Sub

    ''' <summary>Abre TSMFTRC1 como usuário não master (sem a pergunta do relatório de corridas) e pesquisa a fatura wFatura.</summary>
    Private Shared Function FPesquisarFatura(wFatura As Integer, Optional wSomentePrevias As Boolean = False) As FRMFTRC1
        ' Master is a shared setting. It is saved here and forced to False only while the screen
        ' opens, and the Finally block restores it even when opening fails, so later tests in the
        ' same collection see the value they started with.
        Dim wFrm As FRMFTRC1 = Nothing, wMaster = Master
        Master = False
        Try
            ' FResponder runs the action and returns the texts of the messages shown during it.
            ' Opening must show none; otherwise the assertion lists what was shown.
            Dim lAbrir = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMFTRC1"), FRMFTRC1))
            Assert.True(lAbrir.Count = 0, String.Join(" / ", lAbrir))
        Finally
            Master = wMaster
        End Try
        ' Index 1 of the search-by combo searches by invoice number. Tests that need both invoices
        ' of a contract switch it to 0 and type the contract number instead.
        wFrm.PesquisarPorCbx.SelectedIndex = 1
        wFrm.DbtSituacaoCbx.SelectedIndex = 0
        wFrm.SomentePreviasChk.Checked = wSomentePrevias
        wFrm.ContratoFaturaTxt.Text = wFatura.ToString
        ' Every question during the search is answered Yes. Exactly one invoice row is required,
        ' and the returned messages explain any other outcome.
        Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
        Assert.True(wFrm.DvwFaturas.RowCount = 1, String.Join(" / ", lMsg))
        Return wFrm
    End Function

    ''' <summary>Demo pode registrar e cancelar faturas na EvraVex.</summary>
    Private Shared Sub SPermitirEvraVex()
        For Each wTarefa In {"FRMFTRC1-Registrar fatura na EvraVex", "FRMFTRC1-Cancelar fatura na EvraVex"}
            FSql("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wTarefa)
            FSql("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('DIVERSOS', @p0, SysDateTime(), 'teste', 'Demo')", wTarefa)
        Next
    End Sub

    Private Shared Function FSql(wSql As String, ParamArray aParametros As Object()) As Object
        Return ProgramaFixture.FEscalar(wSql, aParametros)
    End Function

    ''' <summary>
    ''' The column name is interpolated into the SQL, not bound, so only literal column names from
    ''' these tests go there. The company is fixed at 1, the company SCriar uses.
    ''' </summary>
    Private Shared Function FFtr(wColuna As String, wFatura As Integer) As Object
        Return FSql($"select {wColuna} from TB_FTR where FtrEmpresa=1 and FtrFatura=@p0", wFatura)
    End Function

    <Fact>
    Public Sub FRMFTRC1_PesquisaFaturaEListaSuasCorridas()
        SCriar(94801)
        Dim wFrm = FPesquisarFatura(94801)
        Try
            ' SCriar puts exactly two rides on the invoice; the third, not yet billed, must not be
            ' listed among its slips.
            Assert.Equal(2, wFrm.DvwBoletos.RowCount)
            Assert.Contains("1 faturas", wFrm.StatusTxt.Text)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_MarcaComoPreviaELibera()
        SCriar(94802)
        Dim wFrm = FPesquisarFatura(94802)
        Try
            ' The same button toggles the preview mark. On this first click the invoice is not a
            ' preview, so it becomes one, and exactly one occurrence with key "1|94802" is
            ' written.
            wFrm.DvwFaturas.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.MarcarLiberarPreviaBtn), wBotao:=DialogResult.Yes)
            Assert.True(CBool(FFtr("FtrPrevia", 94802)), String.Join(" / ", lMsg))
            Assert.Equal(1, CInt(FSql("select count(1) from TB_OCR where OcrTabela='TB_FTR' and OcrChave='1|94802'")))
        Finally
            wFrm.Close()
        End Try
        ' Reopened with "only previews" checked, the search still finds exactly one row only
        ' because the first click marked the invoice. The second click releases it: FtrPrevia goes
        ' back to NULL and the billing date moves from yesterday, as SCriar set it, to today.
        wFrm = FPesquisarFatura(94802, True)
        Try
            wFrm.DvwFaturas.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.MarcarLiberarPreviaBtn), wBotao:=DialogResult.Yes)
            Assert.True(IsDBNull(FFtr("FtrPrevia", 94802)), String.Join(" / ", lMsg))
            Assert.Equal(Today, CDate(FFtr("FtrFaturamento", 94802)).Date)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_ContratoSemPreviaNaoMarcaAFatura()
        ' wPrevia False leaves CldPrevia NULL. The click is then refused with a message, and
        ' neither the invoice nor the occurrence table changes.
        SCriar(94803, wPrevia:=False)
        Dim wFrm = FPesquisarFatura(94803)
        Try
            wFrm.DvwFaturas.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.MarcarLiberarPreviaBtn), wBotao:=DialogResult.Yes)
            Assert.Contains(lMsg, Function(m) m.Contains("Este contrato não gera prévias"))
            Assert.True(IsDBNull(FFtr("FtrPrevia", 94803)))
            Assert.Equal(0, CInt(FSql("select count(1) from TB_OCR where OcrTabela='TB_FTR' and OcrChave='1|94803'")))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_RetiraCorridaDaFatura()
        SCriar(94804)
        Dim wFrm = FPesquisarFatura(94804)
        Try
            ' Typing QRU 948041 (the 50,00 ride) selects it. After removal the invoice keeps one
            ' slip, so 80 - 50 = 30 for both the invoice and the debit. The ride drops to
            ' situation 4 with no invoice.
            wFrm.SelecionarBoletosTxt.Text = (94804 * 10 + 1).ToString
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.RetirarDaFaturaBtn), wBotao:=DialogResult.Yes)
            Assert.Equal(1, CInt(FFtr("FtrQtBoletos", 94804)))
            Assert.Equal(30D, CDec(FFtr("FtrVrCorridas", 94804)))
            Assert.Equal(30D, CDec(FSql("select DbtVrDebito from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=94804")))
            Assert.Equal(4, CInt(FSql("select CrfSituacao from TB_CRF where CrfQru=@p0 and CrfFatura is null", 94804 * 10 + 1)))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_AdicionaBoletoAFaturarAFatura()
        SCriar(94805)
        Dim wFrm = FPesquisarFatura(94805)
        Try
            ' Only ride 3 (20,00, situation 3) is waiting to be billed, so the list holds one row.
            ' Adding it gives 3 slips and 80 + 20 = 100 on the invoice and the debit, and the ride
            ' gets situation 5 and this invoice.
            ProgramaFixture.SClicar(wFrm.BoletosAfaturarBtn)
            Assert.Equal(1, wFrm.DvwAfaturar.RowCount)
            wFrm.DvwAfaturar.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.AdicionarBtn), wBotao:=DialogResult.Yes)
            Assert.Equal(3, CInt(FFtr("FtrQtBoletos", 94805)))
            Assert.Equal(100D, CDec(FFtr("FtrVrCorridas", 94805)))
            Assert.Equal(100D, CDec(FSql("select DbtVrDebito from TB_DBT where DbtEmpresa=1 and DbtTipo=1 and DbtDocumento=94805")))
            Assert.Equal(5, CInt(FSql("select CrfSituacao from TB_CRF where CrfQru=@p0 and CrfFatura=94805", 94805 * 10 + 3)))
            Assert.Equal(3, wFrm.DvwBoletos.RowCount)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_GravaOsDadosDaCorrida()
        SCriar(94806)
        Dim wFrm = FPesquisarFatura(94806)
        Try
            ' Only the destination box is changed before saving. The count expects exactly one of
            ' the invoice's two rides to take the new destination, not both.
            wFrm.CrfDestinoTxt.Text = "Congonhas"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn), wBotao:=DialogResult.Yes)
            Assert.True(1 = CInt(FSql("select count(1) from TB_CRF where CrfFatura=94806 and CrfDestino='Congonhas'")), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_RegistraECancelaAFaturaNaEvraVex()
        SCriar(94818)
        ' Registers the two web-registration tasks as allowed for "Demo". The assertions then
        ' expect "Demo" to be recorded as the user who registered and the user who cancelled.
        SPermitirEvraVex()
        Dim wFrm = FPesquisarFatura(94818)
        Try
            ' Before registration the "reg web" cell reads "registrar". Double-clicking it
            ' registers the invoice, and the message counts 2 vouchers, one for each invoiced
            ' ride.
            Dim wCol = wFrm.DvwFaturas.Columns("reg web").Index
            Assert.Equal("registrar", wFrm.DvwFaturas(wCol, 0).Value)
            Dim lMsg = ProgramaFixture.FResponder(Sub() SDuploClique(wFrm.DvwFaturas, wCol, 0), wBotao:=DialogResult.Yes)
            Assert.True(lMsg.Any(Function(m) m.Contains("Fatura 94818 registrada com 2 voucher(s)")), String.Join(" / ", lMsg))
            Assert.Equal("Demo", FFtr("FtrGeradaWebPor", 94818))
            ' Cancellation goes through the same row, this time on the "canc web" column. It must
            ' record its own user field and leave the registration field as it was.
            wCol = wFrm.DvwFaturas.Columns("canc web").Index
            lMsg = ProgramaFixture.FResponder(Sub() SDuploClique(wFrm.DvwFaturas, wCol, 0), wBotao:=DialogResult.Yes)
            Assert.True(lMsg.Any(Function(m) m.Contains("Fatura 94818 cancelada")), String.Join(" / ", lMsg))
            Assert.Equal("Demo", FFtr("FtrCanceladaWebPor", 94818))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_FaturaComCorridaSemIdOperacaoNaoVaiAEvraVex()
        SCriar(94808)
        SPermitirEvraVex()
        ' Clears the operation id of ride 948081 only. Registration is then refused with a message
        ' counting the one ride without it, and FtrGeradaWebPor stays NULL.
        FSql("update TB_CRF set CrfIdOperacao=null where CrfFatura=94808 and CrfQru=948081")
        Dim wFrm = FPesquisarFatura(94808)
        Try
            Dim wCol = wFrm.DvwFaturas.Columns("reg web").Index
            Dim lMsg = ProgramaFixture.FResponder(Sub() SDuploClique(wFrm.DvwFaturas, wCol, 0), wBotao:=DialogResult.Yes)
            Assert.Contains(lMsg, Function(m) m.Contains("1 corrida(s) sem cdVoucher"))
            Assert.True(IsDBNull(FFtr("FtrGeradaWebPor", 94808)))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC2_ListaOsBoletosAFaturarDoContrato()
        SCriar(94811)
        ' Opened without FResponder, so opening is expected to raise no dialog. A search from 5
        ' days ago covers the rides dated two days ago. The summary has one row worth 20, which
        ' means only the ride not yet billed is listed.
        Dim wFrm As FRMCRFC2 = CType(ProgramaFixture.FAbrir("TSMCRFC2"), FRMCRFC2)
        Try
            wFrm.ContratoTxt.Text = "94811"
            wFrm.DePkr.Value = Today.AddDays(-5)
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.True(wFrm.DvwResumo.RowCount = 1, String.Join(" / ", lMsg))
            Assert.Equal(20D, CDec(wFrm.DvwResumo("valor", 0).Value))
            Assert.Equal(1, wFrm.DvwCorridas.RowCount)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRC1_GeraOPdfDoDemonstrativoEPublicaAFatura()
        SCriar(94809)
        ' Sem pasta escolhida na tela, o PDF vai para a pasta Faturas dos documentos.
        Dim wPdf = IO.Path.Combine(wpPastaDocumentos, "Faturas", "FT_94809_CT_94809_fatura.pdf")
        If IO.File.Exists(wPdf) Then IO.File.Delete(wPdf)
        ' A pasta da fatura na hospedagem (FTP) já existe lá.
        Dim wHospedagem = Environment.GetEnvironmentVariable("SOLNOLOR_HOST")
        IO.Directory.CreateDirectory(IO.Path.Combine(wHospedagem, FPastaWeb("faturas/f", 94809)))
        Dim wFrm = FPesquisarFatura(94809)
        Try
            wFrm.DvwFaturas.Rows(0).Selected = True
            wFrm.GerarPdfChk.Checked = True
            ' Questions during printing are answered No. The PDF is checked only by its "%PDF-"
            ' header, and the published invoice only by the client name SCriar gave the contract.
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), wBotao:=DialogResult.No)
            Assert.True(IO.File.Exists(wPdf), String.Join(" / ", lMsg))
            Assert.StartsWith("%PDF-", IO.File.ReadAllText(wPdf))
            Dim wUrl = CStr(FFtr("FtrUrlFatura", 94809))
            Assert.Contains("Cliente Faturamento 94809", IO.File.ReadAllText(IO.Path.Combine(wHospedagem, wUrl)))
            ' O boleto de fatura não registrado no banco não é gerado, e o aviso diz qual.
            Assert.Contains(lMsg, Function(m) m.StartsWith("Boleto não registrado desconsiderado: 1"))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Sem a opção de subtrair a tarifa do boleto, o total a pagar da fatura é o líquido.</summary>
    <Fact>
    Public Sub FRMFTRC1_FaturaComTarifaDeBoletoMostraOTotalLiquido()
        SCriar(94820)
        ' A slip fee of 5 on an 80 invoice. The published invoice must show 80,00 and never 80 - 5
        ' = 75,00.
        FSql("update TB_FTR set FtrTarifaBoleto=5 where FtrFatura=94820")
        Dim wHospedagem = Environment.GetEnvironmentVariable("SOLNOLOR_HOST")
        IO.Directory.CreateDirectory(IO.Path.Combine(wHospedagem, FPastaWeb("faturas/f", 94820)))
        Dim wFrm = FPesquisarFatura(94820)
        Try
            wFrm.DvwFaturas.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), wBotao:=DialogResult.No)
            Dim wUrl = FTexto(FFtr("FtrUrlFatura", 94820), 0)
            Assert.True(wUrl <> "", String.Join(" / ", lMsg))
            Dim wFatura = IO.File.ReadAllText(IO.Path.Combine(wHospedagem, wUrl))
            Assert.Contains("80,00", wFatura)
            Assert.DoesNotContain("75,00", wFatura)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>A registered invoice on the shipped account (Itaú): its slip, one a page, goes to the hosting with its fields filled.</summary>
    <Fact>
    Public Sub FRMFTRC1_BoletoDaFaturaRegistradaTemSeusCampos()
        SCriar(94817)
        ' Marks the debit as registered on account 10, so the invoice's bank slip is produced and
        ' published. Without this flag a slip is left out, as the PDF test's warning shows.
        FSql("update TB_DBT set DbtRegistrado=1, DbtConta=10 where DbtDocumento=94817")
        Dim wFrm = FPesquisarFatura(94817)
        Try
            wFrm.DvwFaturas.Rows(0).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), wBotao:=DialogResult.No)
            Dim wUrl = FTexto(FFtr("FtrUrlBoleto", 94817), 0)
            Assert.True(wUrl <> "", String.Join(" / ", lMsg))
            Dim wBoleto = IO.File.ReadAllText(IO.Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_HOST"), wUrl))
            ' The slip page title joins the invoice and contract numbers. The bank code, the
            ' client line with the formatted CNPJ, and the image base address must all appear. Not
            ' one "[" may be left in the page, and that is how the test checks that every field
            ' was filled.
            Assert.Contains("<title>b94817_94817</title>", wBoleto)
            Assert.Contains("<b>341-7</b>", wBoleto)
            Assert.Contains("Cliente Faturamento 94817 (94817) - 11.222.333/0001-81", wBoleto)
            Assert.Contains("<img src=""http://127.0.0.1:8088/", wBoleto)
            Assert.DoesNotContain("[", wBoleto)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Two registered invoices of a contract on the same account with a differentiated mora (6% on account 10, 3% on the invoices): every slip, printed once or again, charges 6%.</summary>
    <Fact>
    Public Sub FRMFTRC1_BoletosNaMesmaContaUsamAMoraDiferenciada()
        SCriar(94823)
        ' Two statements run in one batch. Invoice 94824 is recreated for the same contract,
        ' copying the dates of 94823, with 0 slips and 80 net, and its debit copies 94823's due
        ' date.
        FSql("delete TB_FTR where FtrFatura=94824 delete TB_DBT where DbtDocumento=94824")
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrLiquido, FtrSituacao, FtrFaturamento, FtrVencimento, FtrDtHrAlt) select 1, 94824, 94823, 0, 80, 1, FtrFaturamento, FtrVencimento, FtrDtHrAlt from TB_FTR where FtrFatura=94823")
        FSql("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtVrDebito, DbtVencimento, DbtDtHrAlt) select 1, 1, 94824, 1, 80, DbtVencimento, DbtDtHrAlt from TB_DBT where DbtDocumento=94823")
        ' Both invoices get a 3% mora, and both debits are made registered on account 10. The
        ' setting below gives account 10 a differentiated 6%, which the slips must use instead.
        FSql("update TB_FTR set FtrPcMora=3 where FtrContrato=94823 update TB_DBT set DbtRegistrado=1, DbtConta=10 where DbtDocumento in (94823, 94824)")
        ' Configurar returns the setting's previous value, which the Finally block writes back so
        ' other tests keep the original mora.
        Dim wAntes = ProgramaFixture.Configurar("Cobrança conta 10 / mora diferenciada", "6")
        Dim wFrm = FPesquisarFatura(94823)
        Try
            ' Switches the search to the contract so that both invoices appear in the grid.
            wFrm.PesquisarPorCbx.SelectedIndex = 0 : wFrm.ContratoFaturaTxt.Text = "94823"
            Dim lPesq = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.True(wFrm.DvwFaturas.RowCount = 2, String.Join(" / ", lPesq))
            ' Printing twice checks that a reprint also charges the account's rate. Each round
            ' selects both rows and prints the slips of both invoices.
            For iVez = 1 To 2
                wFrm.DvwFaturas.Rows(0).Selected = True : wFrm.DvwFaturas.Rows(1).Selected = True
                Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), wBotao:=DialogResult.No)
                For Each wFatura In {94823, 94824}
                    Dim wUrl = FTexto(FFtr("FtrUrlBoleto", wFatura), 0)
                    Assert.True(wUrl <> "", String.Join(" / ", lMsg))
                    Dim wBoleto = IO.File.ReadAllText(IO.Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_HOST"), wUrl))
                    Assert.True(wBoleto.Contains("mora di&aacute;ria de R$ 0,16"), $"{iVez}ª impressão, fatura {wFatura}: {wBoleto.Substring(Math.Max(0, wBoleto.IndexOf("mora di")), 40)}")
                    ' Clearing the slip URL makes the next round's non-empty check prove that the
                    ' reprint wrote its own file.
                    FSql("update TB_FTR set FtrUrlBoleto=null where FtrFatura=@p0", wFatura)
                Next
            Next
        Finally
            wFrm.Close()
            ProgramaFixture.Configurar("Cobrança conta 10 / mora diferenciada", wAntes)
        End Try
    End Sub

    ''' <summary>Protocols of two invoices of a contract whose first (lower number) was cancelled after the search: the cancelled one is warned about and the protocols file holds the other's protocol.</summary>
    <Fact>
    Public Sub FRMFTRC1_ProtocolosComAPrimeiraFaturaCancelada()
        SCriar(94825)
        FSql("delete TB_FTR where FtrFatura=94826 delete TB_DBT where DbtDocumento=94826")
        ' Second invoice of contract 94825, with the same dates. Its higher number places it
        ' second in the search.
        FSql("insert TB_FTR (FtrEmpresa, FtrFatura, FtrContrato, FtrQtBoletos, FtrVrLiquido, FtrSituacao, FtrFaturamento, FtrVencimento, FtrDtHrAlt) select 1, 94826, 94825, 0, 80, 1, FtrFaturamento, FtrVencimento, FtrDtHrAlt from TB_FTR where FtrFatura=94825")
        FSql("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtSituacao, DbtVrDebito, DbtVencimento, DbtDtHrAlt) select 1, 1, 94826, 1, 80, DbtVencimento, DbtDtHrAlt from TB_DBT where DbtDocumento=94825")
        Dim wProtocolos = IO.Path.Combine(wpPastaDocumentos, "Faturas", "Protocolos.html")
        ' A Protocols.html left by another run is deleted, so the file checked afterwards is this
        ' run's.
        If IO.File.Exists(wProtocolos) Then IO.File.Delete(wProtocolos)
        Dim wFrm = FPesquisarFatura(94825)
        Try
            wFrm.PesquisarPorCbx.SelectedIndex = 0 : wFrm.ContratoFaturaTxt.Text = "94825"
            Dim lPesq = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.True(wFrm.DvwFaturas.RowCount = 2, String.Join(" / ", lPesq))
            ' The first invoice is deleted after the search, so the grid still lists it. With only
            ' protocols checked, printing must warn about 94825 and write the protocol of 94826
            ' alone, with the number shown as "94.826".
            FSql("delete TB_FTR where FtrFatura=94825")
            wFrm.FaturasChk.Checked = False : wFrm.BoletosBancariosChk.Checked = False : wFrm.ProtocolosChk.Checked = True
            wFrm.DvwFaturas.Rows(0).Selected = True : wFrm.DvwFaturas.Rows(1).Selected = True
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImprimirGerarPdfBtn), wBotao:=DialogResult.No)
            Assert.Contains(lMsg, Function(m) m.Contains("A fatura (1) 94825 foi cancelada"))
            Assert.True(IO.File.Exists(wProtocolos), String.Join(" / ", lMsg))
            Dim wHtml = IO.File.ReadAllText(wProtocolos)
            Assert.Contains("PROTOCOLO DE FATURA 94.826", wHtml)
            Assert.DoesNotContain("PROTOCOLO DE FATURA 94.825", wHtml)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Recreates a history code with the same text as name and title. FRMFTRV1 takes it as the
    ''' history of a detail line, and FRMFTRC2 takes it as the short or over payment history.
    ''' </summary>
    Private Shared Sub SHistorico(wHistorico As Integer, wTitulo As String)
        FSql("delete TB_HTR where HtrHistorico=@p0", wHistorico)
        FSql("insert TB_HTR (HtrHistorico, HtrNome, HtrTitulo, HtrTipo, HtrSituacao) values (@p0, @p1, @p1, 'C', 1)", wHistorico, wTitulo)
    End Sub

    ''' <summary>
    ''' OnCellDoubleClick is protected, so it is invoked through reflection with the column and row.
    ''' The grid's CellDoubleClick handlers then run as they would on a user's double-click, with no
    ''' mouse needed.
    ''' </summary>
    Private Shared Sub SDuploClique(wDvw As DataGridView, wColuna As Integer, wLinha As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wDvw, {New DataGridViewCellEventArgs(wColuna, wLinha)})
    End Sub

    <Fact>
    Public Sub FRMFTRV1_GravaOAcrescimoERecalculaOsTributos()
        SCriar(94816)
        SHistorico(9483, "Acréscimo teste")
        Dim wFrm As FRMFTRV1 = CType(ProgramaFixture.FAbrir("TSMFTRV1"), FRMFTRV1)
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.FaturaTxt.Text = "94816"
            ProgramaFixture.SClicar(wFrm.PesquisarBtn)
            Assert.Contains("fatura 94816", wFrm.FaturaDadosTxt.Text)
            ' The value uses a decimal comma, "12,50", as the screen expects, and is stored as
            ' 12.5 on a detail line keyed by company, invoice and history.
            wFrm.HistoricoTxt.Text = "9483" : wFrm.ValorTxt.Text = "12,50" : wFrm.DescricaoTxt.Text = "Taxa teste"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn), wBotao:=DialogResult.Yes)
            Assert.True(12.5D = CDec(FSql("select DftValor from TB_DFT where DftEmpresa=1 and DftFatura=94816 and DftHistorico=9483")), String.Join(" / ", lMsg))
            Assert.True(CBool(FFtr("FtrTributosOk", 94816)))
            Assert.Contains(wFrm.Dvw.Rows.Cast(Of DataGridViewRow), Function(r) FInteiro(r.Cells("histórico").Value) = 9483)
            ' Valor zero retira a linha.
            wFrm.ValorTxt.Text = "0"
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn), wBotao:=DialogResult.Yes)
            Assert.Equal(0, CInt(FSql("select count(1) from TB_DFT where DftFatura=94816 and DftHistorico=9483")))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRV1_RecalculaATaxaDasConveniadasComPercentualFracionado()
        SCriar(94819)
        ' 40,00 from affiliated companies at a fractional 12.5% gives 40 × 0.125 = 5,00.
        ' Recalculating must store exactly that on the detail line with history 126.
        FSql("update TB_FTR set FtrVrConveniadas=40, FtrPcConveniadas=12.5 where FtrFatura=94819")
        Dim wFrm As FRMFTRV1 = CType(ProgramaFixture.FAbrir("TSMFTRV1"), FRMFTRV1)
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.FaturaTxt.Text = "94819"
            ProgramaFixture.SClicar(wFrm.PesquisarBtn)
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.RecalcularBtn))
            Assert.True(5D = CDec(FSql("select DftValor from TB_DFT where DftEmpresa=1 and DftFatura=94819 and DftHistorico=126")), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMFTRV1_FaturaPagaNaoRecebeLinhas()
        SCriar(94817)
        SHistorico(9483, "Acréscimo teste")
        ' A payment of 80 matches the invoice's net value. Saving a detail line is then refused as
        ' "not open", and no detail line is written for the invoice.
        FSql("update TB_FTR set FtrVrPagamento=80 where FtrFatura=94817")
        Dim wFrm As FRMFTRV1 = CType(ProgramaFixture.FAbrir("TSMFTRV1"), FRMFTRV1)
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.FaturaTxt.Text = "94817"
            ProgramaFixture.SClicar(wFrm.PesquisarBtn)
            wFrm.HistoricoTxt.Text = "9483" : wFrm.ValorTxt.Text = "12,50"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn), wBotao:=DialogResult.Yes)
            Assert.Contains(lMsg, Function(m) m.Contains("Fatura não está em aberto"))
            Assert.Equal(0, CInt(FSql("select count(1) from TB_DFT where DftFatura=94817")))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC3_ListaAsCorridasFaturadasDoContrato()
        SCriar(94813)
        Dim wFrm As FRMCRFC3 = CType(ProgramaFixture.FAbrir("TSMCRFC3"), FRMCRFC3)
        Try
            wFrm.ContratoTxt.Text = "94813"
            wFrm.DePkr.Value = Today.AddDays(-5)
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            ' The two invoiced rides of the contract are listed; the third ride, with no invoice,
            ' is not. The total text starts with their count.
            Assert.True(wFrm.Dvw.RowCount = 2, String.Join(" / ", lMsg))
            Assert.StartsWith("2 corridas", wFrm.TotalTxt.Text)
            ' SCriar is never called for 94899, so a search for it must end in the
            ' unknown-contract message.
            wFrm.ContratoTxt.Text = "94899"
            lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.Contains(lMsg, Function(m) m.Contains("Contrato inexistente"))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC4_ContaAsCorridasDigitadasPorUsuario()
        SCriar(94812)
        ' All three rides get the same depositing user and the current time. That user's summary
        ' line must then count 3 rides worth 50 + 30 + 20 = 100.
        FSql("update TB_CRF set CrfUsuarioDep='Digitador 94812', CrfDtHrDeposito=SysDateTime() where CrfContrato=94812")
        Dim wFrm As FRMCRFC4 = CType(ProgramaFixture.FAbrir("TSMCRFC4"), FRMCRFC4)
        Try
            wFrm.DePkr.Value = Today
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Dim wLinha = wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("usuário").Value) = "Digitador 94812")
            Assert.Equal(3, FInteiro(wLinha.Cells("corridas").Value))
            Assert.Equal(100D, CDec(wLinha.Cells("valor").Value))
            ' Double-clicking that summary line lists its days. Every ride got the same deposit
            ' time, so exactly one day is listed.
            SDuploClique(wFrm.DvwResumo, 0, wLinha.Index)
            Assert.Equal(1, wFrm.DvwDias.RowCount)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMNFEG1_ListaAsFaturasComNf()
        SCriar(94814)
        ' Gives the invoice an NF number and a verification code. The NF listing must show both on
        ' the invoice's row.
        FSql("update TB_FTR set FtrNf=5001, FtrCodigoVerificacao='ABCD1234' where FtrFatura=94814")
        Dim wFrm As FRMNFEG1 = CType(ProgramaFixture.FAbrir("TSMNFEG1"), FRMNFEG1)
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.SituacaoCbx.SelectedIndex = 2
            wFrm.DePkr.Value = Today.AddDays(-5)
            ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Dim wLinha = wFrm.Dvw.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("fatura").Value) = 94814)
            Assert.Equal(5001, FInteiro(wLinha.Cells("NF").Value))
            Assert.Equal("ABCD1234", wLinha.Cells("cód.verificação").Value)
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>FRMFTRC2 opened by its menu item with its short and over payment histories set; lMsg gets what the opening said.</summary>
    Private Shared Function FAbrirFRMFTRC2(ByRef lMsg As List(Of String)) As FRMFTRC2
        ' The two histories and the two settings that name them are written before the screen
        ' opens, because FRMFTRC2 reads them while opening. The caller receives any messages shown
        ' during opening through lMsg.
        SHistorico(9481, "rec.menor") : SHistorico(9482, "rec.maior")
        For Each aOcr In {({"FRMFTRC2-Histórico faturas recebidas a menor", "9481"}), ({"FRMFTRC2-Histórico faturas recebidas a maior (multa/juros)", "9482"})}
            FSql("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", aOcr(0))
            FOcrInsert(aOcr(0), aOcr(1))
        Next
        Dim wFrm As FRMFTRC2 = Nothing
        lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMFTRC2"), FRMFTRC2), wBotao:=DialogResult.Yes)
        Return wFrm
    End Function

    <Fact>
    Public Sub FRMFTRC2_ConsultaAsFaturasDoPeriodo()
        SCriar(94815)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirFRMFTRC2(lMsg)
        Try
            ' With both settings present, opening shows no message. The grid then has a column
            ' named after the short-payment history, "rec.menor".
            Assert.True(lMsg.Count = 0, String.Join(" / ", lMsg))
            wFrm.EmpresaCbx.SelectedIndex = 1
            wFrm.DbtSituacaoCbx.SelectedIndex = 0
            wFrm.DePkr.Value = Today.AddDays(-5) : wFrm.AtePkr.Value = Today
            lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.True(wFrm.DvwFaturas.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) FTexto(c.Value, 0) = "94815")), String.Join(" / ", lMsg))
            Assert.Contains(wFrm.DvwFaturas.Columns.Cast(Of DataGridViewColumn), Function(c) c.Name = "rec.menor")
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>Em aberto, o período é o de vencimento, como diz o rótulo.</summary>
    <Fact>
    Public Sub FRMFTRC2_EmAbertoPesquisaPeloVencimento()
        SCriar(94819)
        ' Passing Nothing to the ByRef parameter hands over a temporary, so the opening messages
        ' are discarded here.
        Dim wFrm = FAbrirFRMFTRC2(Nothing)
        Try
            wFrm.EmpresaCbx.SelectedIndex = 1
            ' Index 1 is the open situation, which switches the label to "Vencimento:". The
            ' invoice falls due in 10 days, inside the 5-to-15-day window searched, while its
            ' billing date of yesterday is outside it.
            wFrm.DbtSituacaoCbx.SelectedIndex = 1
            Assert.Equal("Vencimento:", wFrm.DeLbl.Text)
            wFrm.DePkr.Value = Today.AddDays(5) : wFrm.AtePkr.Value = Today.AddDays(15)
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            Assert.True(wFrm.DvwFaturas.Rows.Cast(Of DataGridViewRow).Any(Function(r) FInteiro(r.Cells("fatura").Value) = 94819), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>O extrato publicado do contrato leva o link dos vouchers da fatura, e o status final fica à vista.</summary>
    <Fact>
    Public Sub FRMFTRW1_PublicaOExtratoComOLinkDosVouchers()
        SCriar(94821)
        FSql("delete TB_PST where PstDocumento=94821")
        ' A company 1 post of type "VCH" with the invoice's voucher page. The published statement
        ' must link to it with a "salvar" anchor.
        FSql("insert TB_PST (PstEmpresa, PstTipo, PstDocumento, PstTipoUrl, PstUrl) values (1, 1, 94821, 'VCH', 'faturas/v94821.html')")
        Dim wFrm As FRMFTRW1 = CType(ProgramaFixture.FAbrir("TSMFTRW1"), FRMFTRW1)
        Try
            wFrm.ContratosTxt.Text = "94821"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn), wBotao:=DialogResult.Yes)
            ' The statement itself is recorded under company 0 with URL type "CLD" for the
            ' contract number. Its file is read from the hosting folder.
            Dim wUrl = FTexto(FSql("select PstUrl from TB_PST where PstEmpresa=0 and PstDocumento=94821 and PstTipoUrl='CLD'"), 0)
            Assert.True(wUrl <> "", String.Join(" / ", lMsg))
            Assert.Contains("faturas/v94821.html"" target=""_blank"">salvar</a>", IO.File.ReadAllText(IO.Path.Combine(Environment.GetEnvironmentVariable("SOLNOLOR_HOST"), wUrl)))
            Assert.True(wFrm.StatusTxt.Visible)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TelasSemTesteDeTarefaAbremPeloMenu()
        ' FRMDBTR1 e FRMNFEG2 só têm o título; FRMNFEC1 pede o arquivo de retorno num OpenFileDialog.
        For Each wTsm In {"TSMDBTR1", "TSMNFEG2", "TSMNFEC1"}
            Dim wFrm = ProgramaFixture.FAbrir(wTsm)
            Assert.Equal(wTsm.Replace("TSM", "FRM"), wFrm.Name)
            wFrm.Close()
        Next
    End Sub
End Class
