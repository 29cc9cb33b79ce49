Imports SolnoLor.Tests.ProgramaFixture
''' <summary>Motoristas, Repasse and RDs found by use, their screens opened as the menu opens them.</summary>
<Collection("Programa")>
Public Class MotoristasUsoTests
    ''' <summary>
    ''' Flags for reflection on the non-public instance methods DataGridView.OnCellDoubleClick and
    ''' FRMDPTI1.GravarCrf.
    ''' </summary>
    Private Const NI = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>An active driver of prefix wPrefixo (company 1, unit type 1, monthly table 1, profile 94), with no bank and no PIX type.</summary>
    Private Shared Function FNovoMotorista(wPrefixo As Integer) As Integer
        ' Profile 94 and its range '9190-9199' are recreated on every call. The prefixes this
        ' class passes to FNovoMotorista (9193, 9194, 9196, 9197, 9198) fall in that range.
        FEscalar("delete TB_PFI where PfiPerfil=94 insert TB_PFI (PfiPerfil, PfiInvestidor, PfiEmpresa, PfiNome, PfiPrefixos, PfiSequencia, PfiSituacao, PfiTiposUnidade) values (94, 0, 1, 'Perfil uso', '9190-9199', 94, 1, '1')")
        ' Deleting by prefix first keeps reruns from duplicating the prefix, and gives each run a
        ' new matrícula.
        FEscalar("delete TB_MTR where MtrPrefixo=@p0", wPrefixo)
        ' MtrBanco is 0 and the PIX type column is left out, so it stays null. scope_identity
        ' returns the new matrícula.
        Return FInteiro(FEscalar("insert TB_MTR (MtrPrefixo, MtrEmpresa, MtrTipoUnidade, MtrPerfil, MtrNome, MtrPessoa, MtrCpfCnpj, MtrSituacao, MtrAdmissao, MtrEmail, MtrEndereco, MtrNumero, MtrBairro," &
            " MtrCidade, MtrEstado, MtrCep, MtrBanco, MtrPeriodoMensalidade, MtrTabelaMensalidade, MtrVenctoMensalidade, MtrRgInscr) values (@p0, 1, 1, 94, concat('Motorista ', @p0), 1, 52998224725, 1," &
            " '2024-01-02', 'motorista@exemplo.example', 'Rua A', 10, 'Centro', 'São Paulo', 'SP', '01001-000', 0, 1, 1, 10, '12.345.678-9') select scope_identity()", wPrefixo))
    End Function

    <Fact>
    Public Sub FRMDBTI1_AtualizaOsLancamentosDosMotoristasPesquisados()
        Dim wMatricula = FNovoMotorista(9193)
        ' The 100.00 price for history 101 matches the driver's company 1, table 1 and unit type
        ' 1. Account 94 is removed again in the Finally.
        FEscalar("delete TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=1 and PrmHistorico=101 insert TB_PRM (PrmEmpresa, PrmTabela, PrmTipoUnidade, PrmHistorico, PrmValor) values (1, 1, 1, 101, 100.00) " &
          "delete TB_CTA where CtaConta=94 insert TB_CTA (CtaConta, CtaEmpresa, CtaMensalidade, CtaNome, CtaBcoCodigo, CtaSituacao) values (94, 1, 1, 'Mensalidades uso', 341, 1)")
        Dim wFrm As FRMDBTI1 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                    wFrm = CType(ProgramaFixture.FAbrir("TSMDBTI1"), FRMDBTI1)
                    ' The competence is set before searching, so the search is not refused.
                    ProgramaFixture.SClicar(wFrm.CompetenciaLbl) : wFrm.PrefixosTxt.Text = "9193" : ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                    ' Updating the launches is expected to write the driver's 101 entry at the
                    ' 100.00 price.
                    ProgramaFixture.SClicar(wFrm.AtualizarLancamentosBtn)
                End Sub)
            ' The status text and dialog texts go into the failure message.
            Assert.True(100D = Fdecimal(FEscalar("select CdbValor from TB_CDB where CdbMatricula=@p0 and CdbHistorico=101", wMatricula)), wFrm.StatusTxt.Text & " / " & String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
            FEscalar("delete TB_CTA where CtaConta=94")
        End Try
    End Sub

    <Fact>
    Public Sub FRMMTRI3_MotoristaSemPixReabreSemTipoEGrava()
        Dim wMatricula = FNovoMotorista(9194)
        ' A second driver is created only for the earlier search and CEP lookup below.
        FNovoMotorista(9198)
        Dim wFrm As FRMMTRI3 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                    wFrm = CType(ProgramaFixture.FAbrir("TSMMTRI3"), FRMMTRI3)
                    ' First another driver's CEP lookup, whose number rule (de 612 a 1510 lado par) is not 9194's.
                    wFrm.PrefixoTxt.Text = "9198" : ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                    ' The CEP lookup and Sair happen on the 9198 search, before the same form
                    ' searches 9194.
                    wFrm.CepTxt.Text = "01310100" : ProgramaFixture.SClicar(wFrm.PesquisarCepBtn) : ProgramaFixture.SClicar(wFrm.SairBtn)
                    wFrm.PrefixoTxt.Text = "9194" : ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                End Sub)
            ' Both checks sit in one string: the name loads, and the PIX combo shows index 0 for a
            ' null type.
            Assert.Equal("Motorista 9194|0", $"{wFrm.NomeTxt.Text}|{wFrm.TipoPixCbx.SelectedIndex}")
            lMsg = ProgramaFixture.FResponder(Sub()
                    ' Gravar is clicked without touching the PIX combo.
                    wFrm.NomeTxt.Text = "Motorista Sem Pix" : ProgramaFixture.SClicar(wFrm.GravarBtn)
                End Sub)
            ' Both must hold: the name change is saved, and MtrTipoPix is still null.
            Assert.True("Motorista Sem Pix" = FTexto(FEscalar("select MtrNome from TB_MTR where MtrMatricula=@p0 and MtrTipoPix is null", wMatricula), 0), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>Motoristas closed and opened again: the closed screen's combos, bound to the same global lists, no longer follow the new one's.</summary>
    <Fact>
    Public Sub FRMMTRI3_ReabertaPesquisaOMotorista()
        FNovoMotorista(9197)
        Dim wFrm As FRMMTRI3 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                    ' The first instance is opened and closed at once, before the second is
                    ' opened.
                    ProgramaFixture.SFechar(ProgramaFixture.FAbrir("TSMMTRI3"))
                    wFrm = CType(ProgramaFixture.FAbrir("TSMMTRI3"), FRMMTRI3)
                    wFrm.PrefixoTxt.Text = "9197" : ProgramaFixture.SClicar(wFrm.PesquisarBtn)
                End Sub)
            ' The search on the reopened screen must fill the name.
            Assert.True("Motorista 9197" = wFrm.NomeTxt.Text, String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>June 2002 of company 1: rides of 1.000,00 and a 1,5% IRRF provision, so 15,00 of IRRF to give back.</summary>
    <Fact>
    Public Sub FRMPGPI3_GravaAsDevolucoesDeIrrfDoMes()
        ' Configurar returns the previous value, which the Finally restores.
        Dim wCodigo = ProgramaFixture.Configurar("FRMPGPI3-Código da empresa 1 para exportação", "77")
        ' Rows for June 2002: a zero bracket and a 0.015 provision rate, so 1,000.00 × 0.015 =
        ' 15.00.
        FEscalar("insert TB_TVR (TvrTipoDeValor, TvrData, TvrVrFaixaDe, TvrPcFaixa, TvrValor) values ('IRRF faixa', '2002-06-01', 0, 0, 0), ('IRRF alíquota provisão', '2002-06-01', 0, 0.015, 0)")
        ' Inserted directly, without profile or company, with prefix 9195.
        Dim wMatricula = FInteiro(FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrCpfCnpj, MtrSituacao, MtrNascimento) values ('Motorista IRRF', 9195, 11122233396, 1, '1970-01-01') select scope_identity()"))
        ' An RD of 12 June 2002 for company 1, situation 2; its id comes from scope_identity.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa) values (1, '2002-06-12', @p0, 9195, 2, 1) select scope_identity()", wMatricula))
        ' A 1,000.00 ride of 10 June 2002 inside that RD, situation 5, with CrfUnidade set to the
        ' matrícula.
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfVrCorrida, CrfUnidade, CrfPrefixo, CrfContrato, CrfData) values (1, 1, 919501, @p0, 5, 1000.00, @p1, 9195, 1, '2002-06-10')", wRd, wMatricula)
        Dim wFrm As FRMPGPI3 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                    wFrm = CType(ProgramaFixture.FAbrir("TSMPGPI3"), FRMPGPI3)
                    ' A VB date literal is month/day/year, so #6/15/2002# is 15 June 2002, inside
                    ' the month.
                    wFrm.EmpresaCbx.SelectedIndex = 1 : wFrm.RepassePkr.Value = #6/15/2002# : wFrm.PesquisarBtn.PerformClick()
                    wFrm.DvwRepasse.ClearSelection()
                    ' Single fails unless exactly one row carries the matrícula.
                    wFrm.DvwRepasse.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("matr").Value) = wMatricula).Selected = True
                    wFrm.GravarBtn.PerformClick()
                End Sub, "", DialogResult.Yes)
            ' Histories 128 and 206 are summed on 30 June 2002, the month's last day; the expected
            ' 30.00 is twice the 15.00.
            Assert.True(30D = Fdecimal(FEscalar("select sum(LdpValor) from TB_LDP where LdpMatricula=@p0 and LdpHistorico in (128, 206) and LdpData='2002-06-30' and LdpEmpresa=1", wMatricula)), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
            ProgramaFixture.Configurar("FRMPGPI3-Código da empresa 1 para exportação", wCodigo)
            ' The June 2002 rate rows inserted by this test are removed.
            FEscalar("delete TB_TVR where TvrData='2002-06-01' and TvrTipoDeValor in ('IRRF faixa', 'IRRF alíquota provisão')")
        End Try
    End Sub

    ''' <summary>A ride of the RD edited with its start and end times cleared; Gravar (after the licence check) saves it through GravarCrf.</summary>
    <Fact>
    Public Sub FRMDPTI1_GravaACorridaSemHorarios()
        Dim wMatricula = FNovoMotorista(9196)
        ' Contract 93196 of company 1 serves as the ride's contract.
        FEscalar("delete TB_CLD where CldContrato=93196 insert TB_CLD (CldContrato, CldNome, CldSituacao, CldEmpresa) values (93196, 'Cliente horários', 1, 1)")
        ' An RD dated today with one slip of 50.00.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptQtBoletosInf, DptVrBoletosInf, DptQtBoletos, DptVrBoletos, DptPcBoletos, DptTxBoletos, DptVrDeposito)" &
                                " values (1, convert(date, sysdatetime()), @p0, 9196, 1, 1, 1, 50.00, 1, 50.00, 0, 0, 50.00) select scope_identity()", wMatricula))
        ' The QRU is built from the RD id, so each run's ride number differs: RD 57 gives
        ' 91960057.
        Dim wQru = 91960000 + wRd
        ' The ride starts with times 08:00 and 08:30, so clearing them is a real change.
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfEmitente, CrfVrCorrida, CrfVrDepositado, CrfPcTaxa, CrfVrTaxa, CrfContrato, CrfPrefixo, CrfUnidade, CrfData, CrfInicio, CrfTermino)" &
          " values (1, 1, @p0, @p1, 3, 1, 50.00, 50.00, 0, 0, 93196, 9196, @p2, convert(date, sysdatetime()), '08:00', '08:30')", wQru, wRd, wMatricula)
        Dim wFrm As FRMDPTI1 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                    wFrm = CType(ProgramaFixture.FAbrir("TSMDPTI1"), FRMDPTI1)
                    wFrm.DepositoTxt.Text = wRd.ToString : ProgramaFixture.SClicar(wFrm.DepositoPesquisarBtn)
                    ' Invoking the protected OnCellDoubleClick for column 1, row 0 runs the grid's
                    ' double-click handling without a mouse, loading the ride into the Crf fields.
                    GetType(DataGridView).GetMethod("OnCellDoubleClick", NI).Invoke(wFrm.DvwBoletos, {New DataGridViewCellEventArgs(1, 0)})
                    wFrm.CrfInicioTxt.Text = "" : wFrm.CrfTerminoTxt.Text = "" : wFrm.CrfKmTotalTxt.Text = "12"
                    ' GravarCrf is private and is invoked directly by reflection.
                    GetType(FRMDPTI1).GetMethod("GravarCrf", NI).Invoke(wFrm, Nothing)
                End Sub)
            ' Style 108 formats hh:mi:ss, so the cleared times must be saved as 00:00:00, with
            ' KmTotal 12.
            Assert.True("12|00:00:00|00:00:00" = FTexto(FEscalar("select concat(CrfKmTotal, '|', convert(varchar(8), CrfInicio, 108), '|', convert(varchar(8), CrfTermino, 108)) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0", wQru), 0), String.Join(" / ", lMsg))
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub
End Class
