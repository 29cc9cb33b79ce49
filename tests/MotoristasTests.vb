Imports SolnoLor.Tests.ProgramaFixture
''' <summary>Menu Motoristas (T05), its screens opened as the menu opens them.</summary>
<Collection("Programa")>
Public Class MotoristasTests
	Implements IClassFixture(Of TelaMotoristas)

	''' <summary>ProgramaFixture.FResponder, typing wResposta also in file dialogs; Yes if wSim; the texts kept for SConferir.</summary>
	Private Shared Sub FResponder(wAcao As Action, Optional wResposta As String = "", Optional wSim As Boolean = False)
		' Every call overwrites lUltimas with the texts of the dialogs raised during wAcao, so
		' SConferir reports only the latest call's messages. Without wSim, DialogResult.None is
		' passed as the answer to confirmations.
		lUltimas = ProgramaFixture.FResponder(wAcao, wResposta, If(wSim, DialogResult.Yes, DialogResult.None), wResposta)
	End Sub
	''' <summary>
	''' Shared by all tests of the class and replaced on each FResponder call. Tests that assert on
	''' messages read it right after the call that produced them, as
	''' FRMDBTI1_PesquisaOsMotoristasAGerar does with the competence message.
	''' </summary>
	Private Shared lUltimas As List(Of String)

	''' <summary>
	''' Flags for the reflection calls on non-public instance members: the form's Inicializar and
	''' Control.OnLostFocus.
	''' </summary>
	Private Const NI = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
	''' <summary>
	''' Root of the program's output when SOLNOLOR_OUT is unset. FEmails reads its mail/new folder
	''' and the voucher test reads its printer/lpt2.prn file.
	''' </summary>
	Private Shared ReadOnly wSaida As String = If(Environment.GetEnvironmentVariable("SOLNOLOR_OUT"), "/tmp/solnolor-out")

	Private Shared Function FEmails() As Integer
		' Counts files rather than looking at their content, so tests take a count before sending
		' and compare afterwards. Directory.GetFiles throws if mail/new does not exist.
		Return IO.Directory.GetFiles(IO.Path.Combine(wSaida, "mail", "new")).Length
	End Function
	''' <summary>
	''' Opens the screen through its menu item name and casts it to T, so a menu item that opens
	''' another form type fails with InvalidCastException. The Finally closes the form even when an
	''' assertion inside wAcao fails, so no window is left open for the next test.
	''' </summary>
	Private Shared Sub NaTela(Of T As Form)(wTsm As String, wAcao As Action(Of T))
		Dim wFrm = CType(ProgramaFixture.FAbrir(wTsm), T)
		Try
			wAcao(wFrm)
		Finally
			wFrm.Close()
		End Try
	End Sub
	''' <summary>
	''' Deletes wArquivo before the step that should write it, so a later File.Exists check proves
	''' this test wrote the file. File.Delete does not fail when the file is already absent.
	''' </summary>
	Private Shared Function FSemArquivo(wArquivo As String) As String
		IO.File.Delete(wArquivo)
		Return wArquivo
	End Function
	Private Shared Sub SConferir(wCondicao As Boolean, Optional wMais As String = "")
		' The dialog texts, joined with " / ", follow wMais in the failure message, so a failed
		' condition shows what the program said on screen.
		Assert.True(wCondicao, wMais & String.Join(" / ", lUltimas))
	End Sub

	''' <summary>An active driver of prefix wPrefixo (profile 90).</summary>
	Private Shared Function FNovoMotorista(wPrefixo As Integer) As Integer
		' Deleting by prefix first keeps reruns from adding a second driver with the same prefix.
		' Each call therefore yields a new matrícula, so rows that earlier runs left in other
		' tables under old matrículas do not affect counts keyed by the returned value.
		FEscalar("delete TB_MTR where MtrPrefixo=@p0", wPrefixo)
		' Profile 90 and its prefix range '9000-9999' come from TelaMotoristas, so every prefix
		' passed here must fall in that range. scope_identity, read in the same batch, gives the
		' new row's identity, which FInteiro returns as the matrícula.
		Return FInteiro(FEscalar("insert TB_MTR (MtrPrefixo, MtrEmpresa, MtrTipoUnidade, MtrPerfil, MtrNome, MtrPessoa, MtrCpfCnpj, MtrSituacao, MtrAdmissao, MtrEmail, MtrEndereco, MtrNumero, MtrBairro," &
			" MtrCidade, MtrEstado, MtrCep, MtrBanco, MtrPeriodoMensalidade, MtrTabelaMensalidade, MtrVenctoMensalidade, MtrRgInscr) values (@p0, 1, 1, 90, concat('Motorista ', @p0), 1, 52998224725, 1," &
			" '2024-01-02', 'motorista@exemplo.example', 'Rua A', 10, 'Centro', 'São Paulo', 'SP', '01001-000', 0, 1, 1, 10, '12.345.678-9') select scope_identity()", wPrefixo))
	End Function

	''' <summary>One FRMMTRI3 a class, cleared (Inicializar) per test: Mono can't show it twice as MDI child.</summary>
	Private Shared cFrm As FRMMTRI3
	''' <summary>
	''' xUnit creates one instance of this fixture before the first test of MotoristasTests and
	''' disposes it after the last. So the reference rows exist for every test, and the shared cFrm
	''' is closed once, at the end.
	''' </summary>
	Public Class TelaMotoristas
		Implements IDisposable
		''' <summary>The class's data; 9381 is read by FRMMTRI3's Load.</summary>
		Public Sub New()
			' Each reference row is deleted before it is inserted, so the batch can run again on a
			' database that already holds them. It sets up profile 90, account 91, histories 9341
			' (type D) and 9381 (type C), a 100.00 price for history 101 on company 1/table 1/unit
			' type 1, and contract 93001 for the discount test.
			FEscalar("delete TB_PFI where PfiPerfil=90 insert TB_PFI (PfiPerfil, PfiInvestidor, PfiEmpresa, PfiNome, PfiPrefixos, PfiSequencia, PfiSituacao, PfiTiposUnidade) values (90, 0, 1, 'Perfil teste', '9000-9999', 90, 1, '1') " &
			  "delete TB_CTA where CtaConta=91 insert TB_CTA (CtaConta, CtaEmpresa, CtaMensalidade, CtaNome, CtaBcoCodigo, CtaAgencia, CtaAgenciaDC, CtaBcoConta, CtaBcoContaDC, CtaCarteira, CtaCobranca, CtaSituacao, CtaCedenteNome, CtaCedentePessoa, CtaCedenteCpfCnpj) values (91, 1, 1, 'Mensalidades teste', 341, 1234, '0', 12345, '6', 109, 1, 1, 'Coop Demo', 2, 11222333000181) " &
			  "delete TB_HTR where HtrHistorico in (9341, 9381) insert TB_HTR (HtrHistorico, HtrNome, HtrTipo, HtrGrupo) values (9341, 'Seguro teste', 'D', 'M'), (9381, 'Crédito teste', 'C', 'F') " &
			  "delete TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=1 and PrmHistorico=101 insert TB_PRM (PrmEmpresa, PrmTabela, PrmTipoUnidade, PrmHistorico, PrmValor) values (1, 1, 1, 101, 100.00) " &
			  "delete TB_CLD where CldContrato=93001 insert TB_CLD (CldContrato, CldNome, CldSituacao) values (93001, 'Cliente desconto', 1)")
			' The value is the history number between bars. cFrm is opened only by tests, so it is
			' always created after this setting is in place.
			ProgramaFixture.Configurar("FRMMTRI3-Históricos de débitos/créditos", "|9381|")
		End Sub
		Public Sub Dispose() Implements IDisposable.Dispose
			' cFrm is shared, so the fixture rather than any single test closes it; the
			' null-conditional covers a run where no test opened the form.
			cFrm?.Close()
			ProgramaFixture.Configurar("FRMMTRI3-Históricos de débitos/créditos", Nothing)
			' Reset so a later FAbrirMotorista opens a new form instead of calling Inicializar on
			' a closed one.
			cFrm = Nothing
		End Sub
	End Class

	''' <summary>
	''' Runs inside FResponder so dialogs raised while opening, clearing or searching are answered
	''' and recorded. With wPrefixo 0 it returns the cleared form without searching, as the balances
	''' test needs.
	''' </summary>
	Private Shared Function FAbrirMotorista(wPrefixo As Integer) As FRMMTRI3
		FResponder(Sub()
				' The first call opens the screen through the menu and keeps it in cFrm. Later
				' calls clear that same instance through its private Inicializar, invoked by
				' reflection, instead of opening another.
				If cFrm Is Nothing Then cFrm = CType(ProgramaFixture.FAbrir("TSMMTRI3"), FRMMTRI3) Else GetType(FRMMTRI3).GetMethod("Inicializar", NI).Invoke(cFrm, Nothing)
				If wPrefixo = 0 Then Exit Sub
				cFrm.PrefixoTxt.Text = wPrefixo.ToString
				' Pesquisar with the typed prefix loads the driver that the FRMMTRI3 tests then
				' read or change.
				cFrm.PesquisarBtn.PerformClick()
			End Sub)
		Return cFrm
	End Function

	<Fact>
	Public Sub FRMHTRI1_GravaEAlteraUmHistorico()
		' Removing history 9301 first makes NovoBtn create it. The first Gravar then inserts, and
		' the second, after the name change, updates the same row.
		FEscalar("delete TB_HTR where HtrHistorico=9301")
		NaTela(Of FRMHTRI1)("TSMHTRI1", Sub(wFrm)
			FResponder(Sub()
					wFrm.NovoBtn.PerformClick()
					' Type and group are typed in lower case; the expected "D" and "A" below show
					' that the screen stores them upper-cased.
					wFrm.HistoricoTxt.Text = "9301" : wFrm.NomeTxt.Text = "Taxa teste" : wFrm.TipoTxt.Text = "d" : wFrm.GrupoTxt.Text = "a"
					wFrm.GravarBtn.PerformClick() : wFrm.NomeTxt.Text = "Taxa teste alterada" : wFrm.GravarBtn.PerformClick()
				End Sub)
			SConferir("Taxa teste alterada|D|A" = FTexto(FEscalar("select HtrNome+'|'+HtrTipo+'|'+HtrGrupo from TB_HTR where HtrHistorico=9301"), 0))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMDMCI1_GravaODescontoDoContrato()
		' Removing the contract's discounts first leaves a single row, which the final grid count
		' of 1 depends on.
		FEscalar("delete TB_DMC where DmcContrato=93001")
		NaTela(Of FRMDMCI1)("TSMDMCI1", Sub(wFrm)
			FResponder(Sub()
					wFrm.ContratoTxt.Text = "93001" : wFrm.PrestadorTxt.Text = "0" : wFrm.PesquisarBtn.PerformClick()
					' "5,5" uses a comma as the decimal separator and is expected back as 5.5 in
					' DmcDescVoucher.
					wFrm.DescVoucherTxt.Text = "5,5" : wFrm.TxCorridaCliTxt.Text = "2" : wFrm.GravarBtn.PerformClick()
				End Sub)
			' The client name comes from contract 93001, inserted by TelaMotoristas, so it shows
			' that the search found the contract.
			Assert.Equal("Cliente desconto", wFrm.ClienteTxt.Text)
			SConferir(5.5D = Fdecimal(FEscalar("select DmcDescVoucher from TB_DMC where DmcContrato=93001 and DmcPrestador=0")))
			Assert.Equal(1, wFrm.Dvw.RowCount)
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMMTRI2_GravaOsDadosBancariosDoArquivo()
		' The driver is created first so its matrícula can be written into the file's first field.
		Dim wMatricula = FNovoMotorista(9021)
		Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), "contas-motoristas-teste.txt")
		' Pipe-separated lines: the first holds this driver's matrícula, prefix, name, CPF and
		' bank data. A second, short line "1|2|x" sits in the same file, and only the first
		' driver's data are checked afterwards.
		IO.File.WriteAllText(wArquivo, $"{wMatricula}|9021|Motorista 9021|Comum|52998224725|341|1234|C|12345-1|F|52998224725|Motorista 9021{vbCrLf}1|2|x{vbCrLf}")
		NaTela(Of FRMMTRI2)("TSMMTRI2", Sub(wFrm)
			' The file dialog opened by ArquivoBtn is answered with wArquivo, which FResponder
			' passes on as the file name.
			FResponder(Sub() wFrm.ArquivoBtn.PerformClick(), wArquivo)
			' Loading the file must leave Gravar enabled before it is clicked.
			SConferir(wFrm.GravarBtn.Enabled)
			FResponder(Sub() wFrm.GravarBtn.PerformClick())
			' The file's account "12345-1" is expected split into MtrConta 12345 and MtrContaDv 1,
			' joined again here with the dash. Bank 341 and agency 1234 come straight from the
			' file.
			SConferir("341|1234|12345-1|1" = FTexto(FEscalar("select concat(MtrBanco,'|',MtrAgencia,'|',MtrConta,'-',MtrContaDv,'|',MtrTipoConta) from TB_MTR where MtrMatricula=@p0", wMatricula), 0))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMBLTI2_ReservaEImprimeVouchers()
		Dim wMatricula = FNovoMotorista(9031)
		' The printer file is deleted first, so the wait below sees only what this print writes.
		Dim wImpressora = FSemArquivo(IO.Path.Combine(wSaida, "printer", "lpt2.prn"))
		NaTela(Of FRMBLTI2)("TSMBLTI2", Sub(wFrm)
			FResponder(Sub()
					' NovaSequenciaBtn reserves a range of 10 slips for the driver found by
					' Pesquisar; the start of that range is read back from TB_BLT below.
					wFrm.MtrPrefixoTxt.Text = "9031" : wFrm.PesquisarBtn.PerformClick() : wFrm.BltQtBoletosTxt.Text = "10" : wFrm.NovaSequenciaBtn.PerformClick()
				End Sub)
			' max() takes the highest start if the driver holds more than one range. The new
			' matrícula of each run keeps ranges from earlier runs out.
			Dim wInicial = FInteiro(FEscalar("select max(BltBoletoInicial) from TB_BLT where BltMatricula=@p0", wMatricula))
			SConferir(wInicial > 0)
			' The screen must show the same start number that was stored.
			Assert.Equal(wInicial.ToString, wFrm.BltBoletoInicialTxt.Text)
			FResponder(Sub()
					' Prints two vouchers, wInicial and wInicial + 1.
					wFrm.BltBoletoFinalTxt.Text = (wInicial + 1).ToString : wFrm.ImprimirBtn.PerformClick()
				End Sub)
			' Printing may finish after the click returns, so the test waits up to 5000 ms for a
			' non-empty file before reading it.
			SConferir(Threading.SpinWait.SpinUntil(Function() IO.File.Exists(wImpressora) AndAlso New IO.FileInfo(wImpressora).Length > 0, 5000))
			' The voucher number is padded to five digits and followed by its modulo 11 check
			' digit from FDcModulo11. For wInicial 123, the text would read "Voucher 00123-"
			' followed by that digit.
			Assert.Contains($"Prefixo 9031 Placa{vbCrLf}Voucher {wInicial.ToString.PadLeft(5, "0"c)}-{FDcModulo11(CStr(wInicial))}", IO.File.ReadAllText(wImpressora))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMCDBI1_LancaUmDebitoRecorrente()
		Dim wMatricula = FNovoMotorista(9041)
		NaTela(Of FRMCDBI1)("TSMCDBI1", Sub(wFrm)
			FResponder(Sub()
					' Selecting row 0 of DvwMtr makes the one driver found the target of the
					' launch.
					wFrm.PrefixoTxt.Text = "9041" : wFrm.PrefixoTxt.Focus() : wFrm.PesquisarBtn.PerformClick() : wFrm.DvwMtr.Rows(0).Selected = True
					' "25,00" uses a comma as the decimal separator and is expected as 25 in
					' CdbValor.
					wFrm.HistoricoTxt.Text = "9341" : wFrm.ValorTxt.Text = "25,00" : wFrm.DescricaoTxt.Text = "Seguro teste"
					wFrm.GravarLancamentosBtn.PerformClick()
				End Sub)
			' StatusTxt is added to the failure message, since the screen reports its outcome
			' there.
			SConferir(25D = Fdecimal(FEscalar("select CdbValor from TB_CDB where CdbMatricula=@p0 and CdbHistorico=9341", wMatricula)), wFrm.StatusTxt.Text)
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMCDBI1_LancaSoParaOsMotoristasSelecionados()
		' A second driver is created so the test can show that the driver left unselected gets
		' nothing.
		Dim wMatricula = FNovoMotorista(9042), wOutra = FNovoMotorista(9043)
		NaTela(Of FRMCDBI1)("TSMCDBI1", Sub(wFrm)
			FResponder(Sub()
					' Both prefixes are searched. ClearSelection then drops whatever the search
					' left selected, so only row 0 ends up selected.
					wFrm.PrefixoTxt.Text = "9042,9043" : wFrm.PrefixoTxt.Focus() : wFrm.PesquisarBtn.PerformClick() : wFrm.DvwMtr.ClearSelection() : wFrm.DvwMtr.Rows(0).Selected = True
					wFrm.HistoricoTxt.Text = "9341" : wFrm.ValorTxt.Text = "25,00" : wFrm.DescricaoTxt.Text = "Seguro teste"
					wFrm.GravarLancamentosBtn.PerformClick()
				End Sub)
			' The count over both matrículas must be 1: one launch for the selected driver and
			' none for the other, whichever of the two row 0 holds.
			SConferir(1 = FInteiro(FEscalar("select count(1) from TB_CDB where CdbHistorico=9341 and CdbMatricula in (@p0, @p1)", wMatricula, wOutra)), wFrm.StatusTxt.Text)
		End Sub)
	End Sub

	''' <summary>A driver with the open slip wNumero due in 10 days: 101 of 100,00, 9341 of 25,00.</summary>
	Private Shared Function FNovoBoleto(wPrefixo As Integer, wNumero As Integer) As Integer
		' Each slip starts from a new driver, and earlier rows with the same slip number are
		' removed, so reruns never meet a duplicate number.
		Dim wMatricula = FNovoMotorista(wPrefixo)
		SApagarBoleto(wNumero)
		' The header, its type 2 receivable on account 91 and its two lines all agree on 125.00 =
		' 100.00 + 25.00. Only the 101 line has a competence (the current month), and the due date
		' is the database's today plus 10 days.
		FEscalar("insert TB_FTM (FtmNumero, FtmEmpresa, FtmMatricula, FtmPrefixo, FtmSituacao, FtmTipoUnidade, FtmVrDebito, FtmVrReceber) values (@p0, 1, @p1, @p2, 1, 1, 125.00, 125.00)" &
		  " insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtConta, DbtSituacao, DbtVencimento, DbtVrDebito, DbtNumRemessa) values (1, 2, @p0, 91, 1, dateadd(day, 10, convert(date, sysdatetime())), 125.00, 1)" &
		  " insert TB_DDB (DdbNumero, DdbHistorico, DdbDescricao, DdbValor, DdbMatricula, DdbMesCompetencia, DdbAnoCompetencia) values (@p0, 101, 'Mensalidade', 100.00, @p1, month(sysdatetime()), year(sysdatetime())), (@p0, 9341, 'Seguro teste', 25.00, @p1, null, null)", wNumero, wMatricula, wPrefixo)
		Return wMatricula
	End Function

	Private Shared Sub SApagarBoleto(wNumero As Integer)
		' Lines, receivable and header are deleted by the same number in one batch, covering all
		' three tables FNovoBoleto fills.
		FEscalar("delete TB_DDB where DdbNumero=@p0 delete TB_DBT where DbtDocumento=@p0 delete TB_FTM where FtmNumero=@p0", wNumero)
	End Sub

	<Fact>
	Public Sub FRMMTRI3_ExcluiUmDebitoDoBoleto()
		FNovoBoleto(9051, 9105101)
		Dim wFrm = FAbrirMotorista(9051)
		Assert.Equal(1, wFrm.DvwBoletos.RowCount)
		' Making a slip cell current loads that slip's lines into DvwLancamentos, which must then
		' hold FNovoBoleto's two lines.
		wFrm.DvwBoletos.CurrentCell = wFrm.DvwBoletos("boleto", 0)
		Assert.Equal(2, wFrm.DvwLancamentos.RowCount)
		' The 9341 line is found by its history cell rather than taken from a fixed row, since the
		' test does not set the grid's order.
		wFrm.DvwLancamentos.CurrentCell = wFrm.DvwLancamentos("descrição", wFrm.DvwLancamentos.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("histórico").Value) = 9341).Index)
		' The empty answer plus Yes confirms the deletion prompt.
		FResponder(Sub() wFrm.ExcluirDebitoBtn.PerformClick(), "", True)
		SConferir(0 = FInteiro(FEscalar("select count(1) from TB_DDB where DdbNumero=9105101 and DdbHistorico=9341")))
		' With the 25.00 line gone, both totals drop from 125.00 to 100.00, so their sum is 200.
		Assert.Equal(200D, Fdecimal(FEscalar("select DbtVrDebito+FtmVrDebito from TB_DBT join TB_FTM on FtmNumero=DbtDocumento where DbtDocumento=9105101")))
	End Sub

	<Fact>
	Public Sub DDB_ExcluiSemTocarORecebivelDeOutroTipo()
		FNovoBoleto(9053, 9105301)
		' A type 1 receivable with the same document number is added beside FNovoBoleto's type 2
		' one.
		FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtConta, DbtSituacao, DbtVencimento, DbtVrDebito) values (1, 1, 9105301, 91, 1, '2030-01-02', 25.00)")
		' Called directly, without a screen; it returns "ok" on success.
		Assert.Equal("ok", DDB.Excluir(9105301, 9341, 25D))
		Assert.Equal(25D, Fdecimal(FEscalar("select DbtVrDebito from TB_DBT where DbtTipo=1 and DbtDocumento=9105301")))
		' Only the type 2 receivable loses the 25.00 (125 to 100), while the type 1 one keeps its
		' 25.00.
		Assert.Equal(100D, Fdecimal(FEscalar("select DbtVrDebito from TB_DBT where DbtTipo=2 and DbtDocumento=9105301")))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_AlteraOVencimentoDoBoleto()
		FNovoBoleto(9061, 9106101)
		Dim wFrm = FAbrirMotorista(9061)
		' Today has no time part, so it compares equal to the date column read back.
		Dim wNovo = Today.AddDays(20)
		wFrm.DvwBoletos.CurrentCell = wFrm.DvwBoletos("boleto", 0)
		' The new date is typed as dd/MM/yyyy, and Yes confirms the change.
		FResponder(Sub() wFrm.AlterarVencimentoBtn.PerformClick(), wNovo.ToString("dd/MM/yyyy"), True)
		SConferir(wNovo = CDate(FEscalar("select DbtVencimento from TB_DBT where DbtDocumento=9106101")))
		' The change must also set DbtAlterado.
		Assert.True(FBoolean(FEscalar("select DbtAlterado from TB_DBT where DbtDocumento=9106101")))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_DesligaEReativaOMotorista()
		Dim wMatricula = FNovoMotorista(9071)
		Dim wFrm = FAbrirMotorista(9071)
		' Yes confirms the termination, after which situation 3 is expected.
		FResponder(Sub() wFrm.DesligarBtn.PerformClick(), "", True)
		SConferir(3 = FInteiro(FEscalar("select MtrSituacao from TB_MTR where MtrMatricula=@p0", wMatricula)))
		' After the termination, the reactivation button must be both visible and enabled on the
		' same form.
		Assert.True(wFrm.ReativarBtn.Visible And wFrm.ReativarBtn.Enabled)
		FResponder(Sub() wFrm.ReativarBtn.PerformClick(), "", True)
		' Reactivation must bring back situation 1 and clear MtrDesligamento.
		SConferir(1 = FInteiro(FEscalar("select MtrSituacao from TB_MTR where MtrMatricula=@p0 and MtrDesligamento is null", wMatricula)))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_LiberaOPrefixoDoDesligado()
		Dim wMatricula = FNovoMotorista(9091)
		' The driver is terminated directly in the table, with a termination date, before the
		' screen opens.
		FEscalar("update TB_MTR set MtrSituacao=3, MtrDesligamento='2024-02-01' where MtrMatricula=@p0", wMatricula)
		Dim wFrm = FAbrirMotorista(9091)
		FResponder(Sub() wFrm.LiberarPrefixoBtn.PerformClick(), "", True)
		' SQL Server's concat turns null into an empty string, so "|9091" means MtrPrefixo is
		' empty or null and MtrExPrefixo holds the freed 9091.
		SConferir("|9091" = FTexto(FEscalar("select concat(MtrPrefixo,'|',MtrExPrefixo) from TB_MTR where MtrMatricula=@p0", wMatricula), 0))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_SaldosDosMotoristas()
		Dim wMatricula = FNovoMotorista(9081)
		' A single 42.50 credit of history 9381 with situation 2 is the new driver's only entry,
		' so its balance should be exactly 42.50.
		FEscalar("delete TB_LDP where LdpMatricula=@p0 insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa, LdpMatricula) values (0, sysdatetime(), 42.50, 9381, 2, 1, @p0)", wMatricula)
		' No prefix is searched; the row is found below by matrícula among the rows the Saldos
		' button lists.
		Dim wFrm = FAbrirMotorista(0)
		' The fifth tab is selected before SaldosBtn is clicked.
		wFrm.Tbc.SelectedIndex = 4
		FResponder(Sub() wFrm.SaldosBtn.PerformClick())
		Dim wLinha = wFrm.DvwSaldos.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) FInteiro(r.Cells("matrícula").Value) = wMatricula)
		SConferir(wLinha IsNot Nothing)
		Assert.Equal(42.5D, Fdecimal(wLinha.Cells("saldo").Value))
	End Sub

	<Fact>
	Public Sub FRMDBTC4_MarcaOInadimplente()
		FNovoBoleto(9111, 9111101)
		NaTela(Of FRMDBTC4)("TSMDBTC4", Sub(wFrm)
			FResponder(Sub()
					' Searches up to today for prefix 9111; the slip from FNovoBoleto is due in 10
					' days.
					wFrm.DataAtePkr.Value = Today : wFrm.PrefixosTxt.Text = "9111" : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			' Passes when any cell of any row reads exactly "I 9111".
			SConferir(wFrm.Dvw.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) FTexto(c.Value, 0) = "I 9111")))
		End Sub)
	End Sub

	''' <summary>A driver whose only fee is in the first month of the period misses the other eleven, the last one too.</summary>
	<Fact>
	Public Sub FRMDBTC4_ContaOsMesesSemDebitoAteOUltimo()
		FNovoBoleto(9113, 9111301)
		' Moves the 101 line's competence back 11 months; the 9341 line keeps its null competence.
		FEscalar("update TB_DDB set DdbMesCompetencia=@p1, DdbAnoCompetencia=@p2 where DdbNumero=@p0 and DdbHistorico=101", 9111301, Today.AddMonths(-11).Month, Today.AddMonths(-11).Year)
		NaTela(Of FRMDBTC4)("TSMDBTC4", Sub(wFrm)
			FResponder(Sub()
					' Today.AddDays(1 - Today.Day) is the first of the current month: on the 17th
					' it adds -16. If today were in March 2025, the fee would sit in April 2024,
					' the first of the twelve months up to March 2025, so the other 11, March
					' included, count as missing.
					wFrm.DataAtePkr.Value = Today.AddDays(1 - Today.Day) : wFrm.PrefixosTxt.Text = "9113" : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			Dim wLinha = wFrm.Dvw.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) FInteiro(r.Cells("prefixo").Value) = 9113)
			SConferir(wLinha IsNot Nothing)
			' The FInteiro result is wrapped in CInt so it compares with the Integer 11.
			Assert.Equal(11, CInt(FInteiro(wLinha.Cells("faltando").Value)))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMDBTC1_PesquisaEImprimeOBoleto()
		FNovoBoleto(9121, 9112101)
		' Boletos.html in the documents folder is deleted first, so its presence after Imprimir
		' comes from this test.
		Dim wArquivo = FSemArquivo(IO.Path.Combine(wpPastaDocumentos, "Boletos.html"))
		NaTela(Of FRMDBTC1)("TSMDBTC1", Sub(wFrm)
			FResponder(Sub()
					wFrm.PrefixosTxt.Text = "9121" : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			' The search by prefix must find exactly the one slip made above.
			SConferir(wFrm.DvwBoletos.RowCount = 1)
			FResponder(Sub() wFrm.ImprimirBtn.PerformClick())
			SConferir(IO.File.Exists(wArquivo))
			' The slip number appears preceded by a zero, "0" followed by "9112101".
			Assert.Contains("09112101", IO.File.ReadAllText(wArquivo))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMDBTE1_EnviaOsBoletosDeDoisMotoristasPorEmail()
		' Two drivers, each with an open slip due in 10 days, which falls inside the 30-day range
		' searched below.
		FNovoBoleto(9131, 9113101) : FNovoBoleto(9132, 9113201)
		' The mail count taken here is compared after sending.
		Dim wAntes = FEmails()
		NaTela(Of FRMDBTE1)("TSMDBTE1", Sub(wFrm)
			FResponder(Sub()
					wFrm.VencimentoDePkr.Value = Today : wFrm.VencimentoAtePkr.Value = Today.AddDays(30) : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			' Rows are picked when any cell holds either prefix, so other drivers' slips in the
			' same due range are ignored.
			Dim lLinhas = wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) {"9131", "9132"}.Contains(FTexto(c.Value, 0)))).ToList
			SConferir(lLinhas.Count = 2)
			' Only the two test rows are selected before sending.
			wFrm.DvwResumo.ClearSelection() : lLinhas.ForEach(Sub(r) r.Selected = True)
			' Yes confirms the sending prompt.
			FResponder(Sub() wFrm.EnviarBtn.PerformClick(), "", True)
			' One after the other: the second writes the slips' file that the first attached.
			SConferir(lLinhas.All(Function(r) FTexto(r.Cells("envio").Value, 0) = "S") And ProgramaFixture.FEsperar(Function() FEmails() >= wAntes + 2))
		End Sub)
	End Sub

	<Fact>
	Public Sub FRMDBTI1_PesquisaOsMotoristasAGerar()
		FNovoMotorista(9141)
		Dim wFrm As FRMDBTI1 = Nothing
		Try
			FResponder(Sub()
					' The form is assigned inside the action so that the Finally below can close
					' it.
					wFrm = CType(ProgramaFixture.FAbrir("TSMDBTI1"), FRMDBTI1) : wFrm.PrefixosTxt.Text = "9141" : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			' The first search, made before any competence is chosen, must be refused with a
			' message asking for one.
			Assert.Contains(lUltimas, Function(m) m.Contains("Indique o mês/ano de competência"))
			FResponder(Sub()
					' Clicking CompetenciaLbl supplies the competence, and the same search is then
					' repeated.
					ProgramaFixture.SClicar(wFrm.CompetenciaLbl) : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			SConferir(wFrm.StatusTxt.Text = "Motoristas encontrados: 1 / Gerar: 1", wFrm.StatusTxt.Text)
		Finally
			wFrm.Close()
		End Try
	End Sub

	''' <summary>A space after the comma before an exclusion is accepted.</summary>
	<Fact>
	Public Sub FRMDBTI1_AceitaExclusaoAposEspaco()
		' Uses the same prefix as FRMDBTI1_GeraOBoletoPelasClasses. FNovoMotorista replaces the
		' driver on each call, so either test can run first.
		FNovoMotorista(9142)
		Dim wFrm As FRMDBTI1 = Nothing
		Try
			FResponder(Sub()
					' The competence is chosen before searching, so only the prefix text is under
					' test.
					wFrm = CType(ProgramaFixture.FAbrir("TSMDBTI1"), FRMDBTI1) : ProgramaFixture.SClicar(wFrm.CompetenciaLbl)
					' The exclusion item follows ", " with a space.
					wFrm.PrefixosTxt.Text = "9142, x15" : wFrm.PesquisarBtn.PerformClick()
				End Sub)
			' The status must equal the plain search's, showing the space did not change how the
			' list was read.
			SConferir(wFrm.StatusTxt.Text = "Motoristas encontrados: 1 / Gerar: 1", wFrm.StatusTxt.Text)
		Finally
			wFrm.Close()
		End Try
	End Sub

	<Fact>
	Public Sub FRMMTRI3_PesquisaEGravaOMotorista()
		Dim wMatricula = FNovoMotorista(9001)
		Dim wFrm = FAbrirMotorista(9001)
		' The search must have filled the name from the inserted row.
		SConferir("Motorista 9001" = wFrm.NomeTxt.Text)
		FResponder(Sub()
				' The driver was inserted without a PIX type; TipoPixCbx is set to index 0 before
				' Gravar.
				wFrm.NomeTxt.Text = "Motorista Alterado" : wFrm.TipoPixCbx.SelectedIndex = 0 : wFrm.GravarBtn.PerformClick()
			End Sub, "")
		' The check goes by matrícula, so the new name does not hide the row.
		SConferir("Motorista Alterado" = FTexto(FEscalar("select MtrNome from TB_MTR where MtrMatricula=@p0", wMatricula), 0))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_IncluiUmNovoMotorista()
		' No driver with prefix 9011 exists, so the search leaves the form ready for a new driver.
		FEscalar("delete TB_MTR where MtrPrefixo=9011")
		Dim wFrm = FAbrirMotorista(9011)
		FResponder(Sub()
				With wFrm
					.EmpresaCbx.SelectedIndex = 1 : .TipoUnidadeCbx.SelectedIndex = 1 : .PessoaCbx.SelectedIndex = 1 : .NomeTxt.Text = "Motorista Novo"
					' Every field FNovoMotorista's insert fills is typed here, with a different
					' CPF.
					.CpfCnpjTxt.Text = "39053344705" : .RgInscrTxt.Text = "12.345.678-9" : .CepTxt.Text = "01001-000" : .EnderecoTxt.Text = "Rua A"
					.NumeroTxt.Text = "10" : .BairroTxt.Text = "Centro" : .CidadeTxt.Text = "São Paulo" : .EstadoTxt.Text = "SP"
					.PeriodoMensalidadeCbx.SelectedIndex = 1 : .TabelaMensalidadeCbx.SelectedIndex = 1 : .VenctoMensalidadeTxt.Text = "10" : .TipoPixCbx.SelectedIndex = 0
					.GravarBtn.PerformClick()
				End With
			End Sub)
		' MtrMatricula > 0 checks that the saved row got a positive matrícula.
		SConferir("Motorista Novo" = FTexto(FEscalar("select MtrNome from TB_MTR where MtrPrefixo=9011 and MtrMatricula>0"), 0))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_LancaUmCredito()
		Dim wMatricula = FNovoMotorista(9082)
		Dim wFrm = FAbrirMotorista(9082)
		FResponder(Sub()
				wFrm.LancamentoDeDebitosCreditosChk.Checked = True : wFrm.LdpHistoricoTxt.Text = "9381"
				' The LostFocus handler for the typed history does not run without real focus, so
				' the protected OnLostFocus is invoked by reflection.
				GetType(Control).GetMethod("OnLostFocus", NI).Invoke(wFrm.LdpHistoricoTxt, {EventArgs.Empty})
				' The box is unchecked again because cFrm is reused by the next FRMMTRI3 test.
				wFrm.LdpValorTxt.Text = "30,00" : wFrm.LdpCtaContaCbx.SelectedIndex = 1 : wFrm.LdpGravarBtn.PerformClick() : wFrm.LancamentoDeDebitosCreditosChk.Checked = False
			End Sub)
		' The new matrícula has no earlier entries, so the sum must be exactly this 30.00.
		SConferir(30D = Fdecimal(FEscalar("select sum(LdpValor) from TB_LDP where LdpMatricula=@p0 and LdpHistorico=9381", wMatricula)))
	End Sub

	<Fact>
	Public Sub FRMMTRI3_ImprimeEEnviaOsBoletos()
		FNovoBoleto(9052, 9105201)
		Dim wArquivo = FSemArquivo(IO.Path.Combine(wpPastaDocumentos, "Boletos.html"))
		Dim wFrm = FAbrirMotorista(9052)
		' With BoletosPorEmailChk unchecked, the button writes Boletos.html.
		FResponder(Sub() wFrm.ImprimirBoletosOuEmailBtn.PerformClick())
		SConferir(IO.File.Exists(wArquivo))
		Assert.Contains("09105201", IO.File.ReadAllText(wArquivo))
		Dim wAntes = FEmails()
		wFrm.BoletosPorEmailChk.Checked = True
		' When checked, the same button sends by email: the prompt is answered with the driver's
		' address, and Yes confirms.
		FResponder(Sub() wFrm.ImprimirBoletosOuEmailBtn.PerformClick(), "motorista@exemplo.example", True)
		' Unchecked again, since the form is shared with later tests.
		wFrm.BoletosPorEmailChk.Checked = False
		SConferir(FEmails() > wAntes)
	End Sub

	''' <summary>FRMDBTI1's generation after HorarioEVersaoCorretos, through fFtmNumero, FTM, DBT, DDB.</summary>
	<Fact>
	Public Sub FRMDBTI1_GeraOBoletoPelasClasses()
		Dim wMatricula = FNovoMotorista(9142)
		' The number comes from the database function fFtmNumero, and the test pins it to 13239142
		' for these arguments.
		Dim wNumero = FInteiro(FEscalar("select dbo.fFtmNumero(9142, 1, '2026-12-20')"))
		Assert.Equal(13239142, wNumero)
		SApagarBoleto(wNumero)
		' FTM, DBT and DDB are written through their classes' Incluir, without opening FRMDBTI1.
		Call New FTM With {.Numero = wNumero, .Matricula = wMatricula, .Empresa = 1, .Prefixo = 9142, .Situacao = FTM.ESituacao.Gerado}.Incluir()
		Call New DBT With {.Empresa = 1, .Tipo = DBT.ETipo.Cliente, .Conta = 91, .Documento = wNumero, .Vencimento = Today, .Situacao = DBT.ESituacao.Aberto}.Incluir()
		For Each wHistorico In {101, 421}
			' Two lines: 101 of 100 and 421 of 10, with only 421 marked DescPagtoEmDia.
			Call New DDB With {.Matricula = wMatricula, .Numero = wNumero, .Historico = wHistorico, .Valor = If(wHistorico = 101, 100D, 10D), .Descricao = "Teste", .DescPagtoEmDia = wHistorico = 421}.Incluir()
		Next
		' FTM and DBT were inserted without amounts, so the lines' Incluir must total them: 100 +
		' 10 = 110 on both, with the 421 line's 10 also recorded as -10 in FtmDescPagtoEmDia. The
		' join on DbtTipo=2 must find the DBT written with ETipo.Cliente.
		Assert.Equal("110|-10|110", FTexto(FEscalar("select concat(cast(FtmVrDebito as int),'|',cast(FtmDescPagtoEmDia as int),'|',cast(DbtVrDebito as int)) from TB_FTM join TB_DBT on DbtDocumento=FtmNumero and DbtTipo=2 where FtmNumero=@p0", wNumero), 0))
	End Sub
End Class
