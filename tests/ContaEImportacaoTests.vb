Imports SolnoLor.Tests.ProgramaFixture
Imports SolnoLor.Tests.CadastrosQrus2Tests

''' <summary>
''' The company's bank account that db/ ships (drivers' debits and slips), and the EvraVex portal import
''' that FRMDPTI3 starts in FRMCRFI2.
''' </summary>
<Collection("Programa")>
Public Class ContaEImportacaoTests

    ''' <summary>
    ''' The low 16 bits of TickCount give a value from 0 to 65535 that varies between runs, so the
    ''' QRU built from it below stays within 921600000 to 921665535.
    ''' </summary>
    Private Shared ReadOnly wSufixo As Integer = Environment.TickCount And &HFFFF
    ''' <summary>
    ''' Flags for reaching the form's private instance members by reflection: the aDvwCorridas field
    ''' and the PreencherDvwCorridas and Pesquisar methods.
    ''' </summary>
    Const NI = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>No account added here: FRMDBTI1 opens on the shipped account, and FRMDBTC1 prints a driver's slip on it (Itaú 341-7, branch 1500, account 10010-0).</summary>
    <Fact>
    Public Sub FRMDBTI1_EFRMDBTC1_UsamAContaDaEmpresa()
        ' Any driver left on prefix 9215 is deleted first, so the single insert gives one match.
        ' scope_identity returns the new registration, which the later rows reference as @p0.
        Dim wMatricula = FInteiro(FEscalar("delete TB_MTR where MtrPrefixo=9215 insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao, MtrEmpresa, MtrPessoa, MtrCpfCnpj) values ('Motorista 9215', 9215, 1, 1, 1, 52998224725) select scope_identity()"))
        ' Leftover rows for document 9215101 are removed before the invoice, debit and debit
        ' detail are inserted again. The debit uses account 10 and is due ten days ahead (@p1), so
        ' it is still open when the slip is printed.
        FEscalar("delete TB_DDB where DdbNumero=9215101 delete TB_DBT where DbtDocumento=9215101 delete TB_FTM where FtmNumero=9215101 " &
                 "insert TB_FTM (FtmNumero, FtmEmpresa, FtmMatricula, FtmPrefixo, FtmSituacao, FtmTipoUnidade, FtmVrDebito, FtmVrReceber) values (9215101, 1, @p0, 9215, 1, 1, 100.00, 100.00) " &
                 "insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtConta, DbtSituacao, DbtVencimento, DbtVrDebito, DbtNumRemessa) values (1, 2, 9215101, 10, 1, @p1, 100.00, 1) " &
                 "insert TB_DDB (DdbNumero, DdbHistorico, DdbDescricao, DdbValor, DdbMatricula) values (9215101, 101, 'Mensalidade', 100.00, @p0)", wMatricula, Today.AddDays(10))
        ' The slip file is deleted before printing, so the existence check below can only pass if
        ' this run wrote it.
        Dim wArquivo = IO.Path.Combine(wpPastaDocumentos, "Boletos.html")
        Dim wDbti1 As FRMDBTI1 = Nothing, wDbtc1 As FRMDBTC1 = Nothing
        Try
            ' FResponder answers the dialogs raised while the form opens and returns their texts.
            ' lMsg carries them into every assertion message.
            Dim lMsg = FResponder(Sub() wDbti1 = CType(FAbrir("TSMDBTI1"), FRMDBTI1))
            ' A form that fails while opening ends up disposed, so the first check tells a failed
            ' open apart from a missing account.
            Assert.True(Not wDbti1.IsDisposed AndAlso wDbti1.ContaCbx.Items.Contains("Mensalidades motoristas"), FJuntar(lMsg))
            IO.File.Delete(wArquivo)
            lMsg.AddRange(FResponder(Sub()
                                         wDbtc1 = CType(FAbrir("TSMDBTC1"), FRMDBTC1)
                                         ' The prefix filter limits the search to the driver set
                                         ' up above, so Imprimir prints only that driver's slip.
                                         wDbtc1.PrefixosTxt.Text = "9215" : SClicar(wDbtc1.PesquisarBtn) : SClicar(wDbtc1.ImprimirBtn)
                                     End Sub))
            Assert.True(IO.File.Exists(wArquivo) AndAlso IO.File.ReadAllText(wArquivo).Contains("1500 / 10010-0"), FJuntar(lMsg))
            Assert.Contains("<b>341-7</b>", IO.File.ReadAllText(wArquivo))
        Finally
            ' Each form is closed only if it was assigned, because FAbrir can throw before the
            ' assignment happens.
            If wDbti1 IsNot Nothing Then SFechar(wDbti1)
            If wDbtc1 IsNot Nothing Then SFechar(wDbtc1)
        End Try
    End Sub

    ''' <summary>FRMDPTI3's search "SIGLA QRU P" imports the portal's ride in FRMCRFI2 under the sigla's QRU type (CldIdTransbordo) and shows it.</summary>
    <Fact>
    Public Sub FRMDPTI3_PesquisaNoPortalExibeACorrida()
        ' With the 16-bit suffix, for example 1234, this gives QRU 921601234.
        Dim wQru = 921600000 + wSufixo
        ' This seeds a portal ride worth 61 and contract 9216, whose sigla CNV maps rides to QRU
        ' type 76.
        DadosIniciaisTests.SCorridaNoPortal(wQru, "Conveniada 9216", "78", 61, 9216, "CNV", 76)
        ' Configurar returns the previous value, which is kept so the Finally block can put it
        ' back.
        Dim wPortal = Configurar("EvraVex/Conexão portal", $"{Servidor}|Evravex|sa|demo|vwPortal|1|")
        Dim wFrm As FRMDPTI3 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMDPTI3"), FRMDPTI3))
            wFrm.TpDepositanteCbx.SelectedIndex = 2 : wFrm.DepositanteTxt.Text = "9216" : wFrm.PerfilCbx.SelectedIndex = 4
            ' Setting Text does not raise LostFocus, so the handler is invoked directly to run the
            ' lookup for the depositor that was typed.
            GetType(Control).GetMethod("OnLostFocus", NI).Invoke(wFrm.DepositanteTxt, {EventArgs.Empty})
            ' What SemImagemBtn (IndicarCorridas) does after its HorarioEVersaoCorretos: one empty row, then Pesquisar.
            FDvwCreate(wFrm.DvwCorridas, GetType(FRMDPTI3).GetField("aDvwCorridas", NI).GetValue(wFrm), True, "UpLoad de imagens")
            GetType(FRMDPTI3).GetMethod("PreencherDvwCorridas", NI).Invoke(wFrm, {New String() {""}})
            ' The only input box expected gets "CNV <qru> P", and any later one is cancelled.
            lMsg.AddRange(DadosIniciaisTests.FResponderEmOrdem(Sub() GetType(FRMDPTI3).GetMethod("Pesquisar", NI).Invoke(wFrm, Nothing), $"CNV {wQru} P"))
            ' Row 0 must carry QRU type 76 from the contract, the portal's QRU, and a ride value
            ' starting with "61", whatever decimals the formatting adds.
            Assert.True(FInteiro(wFrm.DvwCorridas("tipo qru", 0).Value) = 76 AndAlso FInteiro(wFrm.DvwCorridas("qru", 0).Value) = wQru AndAlso wFrm.CrfVrCorridaTxt.Text.StartsWith("61"), FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            Configurar("EvraVex/Conexão portal", wPortal)
            ' Only the contract is removed here. The portal row stays behind.
            FEscalar("delete TB_CLD where CldContrato=9216")
        End Try
    End Sub

End Class
