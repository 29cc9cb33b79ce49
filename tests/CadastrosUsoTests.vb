Imports System.Reflection
Imports SolnoLor.Tests.ProgramaFixture
Imports SolnoLor.Tests.CadastrosQrus2Tests

''' <summary>Ride typing in FRMDPTI1, commissions, QRUs per RD and third-party prefix in FRMCRFC1, FRMPFJI2's print, FRMPFJI1's refused code.</summary>
<Collection("Programa")>
Public Class CadastrosUsoTests
    ''' <summary>
    ''' Binding flags for reaching members the controls and forms do not expose publicly: the
    ''' protected OnLostFocus and the private GravarCrf of FRMDPTI1.
    ''' </summary>
    Const NI = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The one ride date for every ride SCorrida inserts. The FRMCRFC1 tests set both pickers to
    ''' it, so the searched range is exactly that day.
    ''' </summary>
    Shared ReadOnly wData As Date = #2004-07-18#

    Private Shared Sub SCorrida(wQru As Integer, wContrato As Integer, wSituacao As Integer, wValor As Decimal, wDeposito As Object)
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfData, CrfVrCorrida, CrfContrato, CrfSituacao, CrfFormaPagto, CrfEmpresa, CrfDeposito) values (1, 1, @p0, @p1, @p2, @p3, @p4, 1, 1, @p5)",
                 wQru, wData, wValor, wContrato, wSituacao, wDeposito)
    End Sub

    <Fact>
    Public Sub FRMDPTI1_CorridaDigitadaFormataDataEHorasEGrava()
        ' Contract 97181 and a driver with prefix 718 back the contract and prefix typed below.
        ' The RD inserted next, dated today, is the deposit the new ride must be tied to.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (97181, 1, 'Cliente Uso', 1)")
        Dim wMatricula = FInteiro(FEscalar("insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao) values ('Motorista Uso', 718, 1) select scope_identity()"))
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptPcBoletos) values (1, convert(date, sysdatetime()), @p0, 718, 1, 1, 10.00) select scope_identity()", wMatricula))
        ' The value Configurar returns is written back in Finally, so the period setting holds
        ' only for this test.
        Dim wAntes = Configurar("Faturar por qual período?", "DATA DEPÓSITO")
        Dim wFrm As FRMDPTI1 = Nothing
        Try
            ' Opening the screen, searching the RD and starting a new ride all run inside
            ' FResponder. lMsg gathers the returned texts so the final assertion can show them.
            Dim lMsg = FResponder(Sub()
                                      wFrm = CType(FAbrir("TSMDPTI1"), FRMDPTI1)
                                      wFrm.DepositoTxt.Text = wRd.ToString
                                      SClicar(wFrm.DepositoPesquisarBtn) : SClicar(wFrm.NovoBoletoBtn)
                                  End Sub)
            ' Each field is checked and formatted as its kind when it loses the focus.
            For Each wCampo In {(wFrm.CrfQruTxt, "718001"), (wFrm.CrfContratoTxt, "97181"), (wFrm.CrfVrCorridaTxt, "25"), (wFrm.CrfPrefixoTxt, "718"), (wFrm.CrfDataTxt, "05"),
                                (wFrm.CrfInicioTxt, "930"), (wFrm.CrfTerminoTxt, "1015"), (wFrm.CrfKmTotalTxt, "012"), (wFrm.CrfMatriculaTxt, " M  12 ")}
                wCampo.Item1.Text = wCampo.Item2
                ' OnLostFocus is protected on Control, so it is invoked by reflection. This runs
                ' the same check and formatting as a user leaving the field.
                lMsg.AddRange(FResponder(Sub() GetType(Control).GetMethod("OnLostFocus", NI).Invoke(wCampo.Item1, {EventArgs.Empty})))
            Next
            ' Traced values: 05 gains the current month and year, 1015 becomes 10:15, 012 loses
            ' its leading zero, and " M  12 " is trimmed with its inner spaces reduced to one.
            Assert.Equal($"05/{Today:MM/yyyy}|930|10:15|12|M 12", $"{wFrm.CrfDataTxt.Text}|{wFrm.CrfInicioTxt.Text}|{wFrm.CrfTerminoTxt.Text}|{wFrm.CrfKmTotalTxt.Text}|{wFrm.CrfMatriculaTxt.Text}")
            ' The start time typed as 930 stays as typed and is flagged yellow. Retyped with four
            ' digits it formats to 09:30.
            Assert.Equal(Color.Yellow, wFrm.CrfInicioTxt.BackColor)
            wFrm.CrfInicioTxt.Text = "0930"
            GetType(Control).GetMethod("OnLostFocus", NI).Invoke(wFrm.CrfInicioTxt, {EventArgs.Empty})
            Assert.Equal("09:30", wFrm.CrfInicioTxt.Text)
            ' What the save button does after its licence check: a date marked wrong refuses the ride.
            wFrm.CrfDataTxt.Text = "31/02" : GetType(Control).GetMethod("OnLostFocus", NI).Invoke(wFrm.CrfDataTxt, {EventArgs.Empty})
            ' GravarCrf is private and is invoked directly. The count that follows proves the
            ' refused ride left no TB_CRF row for QRU 718001.
            Assert.Contains("Data com erro", String.Join(" / ", FResponder(Sub() GetType(FRMDPTI1).GetMethod("GravarCrf", NI).Invoke(wFrm, Nothing))))
            Assert.Equal(0, FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=718001")))
            ' The date is set directly in its full form, without a lost-focus call, before the
            ' second save.
            wFrm.CrfDataTxt.Text = $"05/{Today:MM/yyyy}"
            lMsg.AddRange(FResponder(Sub() GetType(FRMDPTI1).GetMethod("GravarCrf", NI).Invoke(wFrm, Nothing)))
            ' Typed without CC, the ride keeps no CC (NULL), as invoicing by CC takes it.
            Dim wGravada = FTexto(FEscalar("select concat(convert(varchar(10), CrfData, 103), '|', convert(varchar(5), CrfInicio, 108), '|', convert(varchar(5), CrfTermino, 108), '|', CrfKmTotal, '|', CrfDeposito, '|', isnull(CrfCc, 'NULL')) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=718001"), 0)
            ' Expected string: date in style 103 (dd/MM/yyyy), times in style 108 cut to hh:mm, km
            ' 12, the RD id from wRd, and NULL from isnull for the empty CC. The failure message
            ' carries the saved row and every collected text.
            Assert.True(wGravada = $"05/{Today:MM/yyyy}|09:30|10:15|12|{wRd}|NULL", $"{wGravada} / {String.Join(" / ", lMsg)}")
            ' The RD reloaded shows the ride's times as typed (hours:minutes), so they pass the same check.
            Assert.Equal("09:30|10:15", $"{wFrm.CrfInicioTxt.Text}|{wFrm.CrfTerminoTxt.Text}")
        Finally
            ' wFrm stays Nothing if opening failed inside FResponder, so it is checked before
            ' closing.
            If wFrm IsNot Nothing Then SFechar(wFrm)
            Configurar("Faturar por qual período?", wAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC1_ComissionadasPorContratoEQrusPorDeposito()
        ' Contract 97182 pays a 5.00 commission and 97183 has none (null), so only 97182 may reach
        ' the commission summary.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldNomeFantasia, CldSituacao, CldPcCom) values (97182, 1, 'Cliente Comissao', 'Comissao', 1, 5.00), (97183, 1, 'Cliente Sem Comissao', 'Sem', 1, null)")
        ' Three rides on the shared date: 718101 (97182, situation 3, 100, deposit 971820), 718102
        ' (97182, situation 2, 40, no deposit) and 718103 (97183, situation 3, 70, deposit
        ' 971821).
        SCorrida(718101, 97182, 3, 100D, 971820) : SCorrida(718102, 97182, 2, 40D, DBNull.Value) : SCorrida(718103, 97183, 3, 70D, 971821)
        Dim wFrm = CType(FAbrir("TSMCRFC1"), FRMCRFC1)
        Try
            wFrm.DataDePkr.Value = wData : wFrm.DataAtePkr.Value = wData
            Dim lMsg = FResponder(Sub() SClicar(wFrm.ComissionadasBtn))
            Assert.True(wFrm.DvwResumo.RowCount = 1, String.Join(" / ", lMsg))
            ' Worked numbers for 97182: two rides, 100 + 40 = 140, and 5% of 140 = 7,00. 97183 is
            ' left out although it has a ride. Values are formatted with a comma, as the expected
            ' text shows.
            Assert.Equal("97182|2|140,00|7,00", $"{wFrm.DvwResumo("contrato", 0).Value}|{wFrm.DvwResumo("quant", 0).Value}|{Fdecimal(wFrm.DvwResumo("valor", 0).Value):0.00}|{Fdecimal(wFrm.DvwResumo("comissão", 0).Value):0.00}")
            ' Double-clicking the summary's first cell fills DvwQrus with that contract's rides.
            ' They are sorted before comparing because the grid's order is not asserted.
            lMsg = FResponder(Sub() SEvento(wFrm.DvwResumo, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0)))
            Assert.Equal("718101,718102", String.Join(",", wFrm.DvwQrus.Rows.Cast(Of DataGridViewRow).Select(Function(r) FInteiro(r.Cells("qru").Value)).OrderBy(Function(q) q)))
            ' Only rides with a deposit are listed. 718102 has none. 718103 counts although its
            ' contract pays no commission. This gives one ride per deposit.
            lMsg = FResponder(Sub() SClicar(wFrm.QrusPorDepositoBtn))
            Assert.Equal("971820:1:100,00|971821:1:70,00", String.Join("|", wFrm.DvwResumoDepositos.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("depósito").Value}:{r.Cells("quant").Value}:{Fdecimal(r.Cells("valor").Value):0.00}")))
            Assert.Equal("971820:718101|971821:718103", String.Join("|", wFrm.DvwQrusDepositos.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("depósito").Value}:{r.Cells("qru").Value}")))
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC1_PrefQruDeCorridaSemPrefixoDeTerceiroGravaASigla()
        ' Contract 97184 carries the sigla USO and the id 9718 that the expected CrfRtDestino must
        ' match.
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao, CldDsTransbordo, CldIdTransbordo) values (97184, 1, 'Conveniada Uso', 1, 'USO', 9718)")
        ' Neither ride belongs to 97184: 718201 is on contract 1 and 718202 on contract 5555.
        SCorrida(718201, 1, 2, 30D, DBNull.Value) : SCorrida(718202, 5555, 2, 30D, DBNull.Value)
        ' On the Wappa contract a pref qru with no digits is no driver id: it is asked for as SIGLA.PREFIXO too.
        FEscalar("update TB_CRF set CrfPrefixoQru='XY' where CrfQru=718202")
        Dim wFrm = CType(FAbrir("TSMCRFC1"), FRMCRFC1)
        Try
            wFrm.DataDePkr.Value = wData : wFrm.DataAtePkr.Value = wData
            ' Both QRUs are searched together, as a space-separated list, inside the one-day
            ' range.
            wFrm.QrusTxt.Text = "718201 718202"
            Dim lMsg = FResponder(Sub() SClicar(wFrm.PesquisarBtn))
            Dim wColuna = wFrm.DvwQrus.Columns("pref qru").Index
            ' Each double-click on a pref qru cell is answered with uso.123. The assertions then
            ' expect USO.123 in upper case, prefix 123 and destination 9718 on both rides.
            lMsg.AddRange(FResponder(Sub() SEvento(wFrm.DvwQrus, "OnCellDoubleClick", New DataGridViewCellEventArgs(wColuna, 0)), "uso.123"))
            lMsg.AddRange(FResponder(Sub() SEvento(wFrm.DvwQrus, "OnCellDoubleClick", New DataGridViewCellEventArgs(wColuna, 1)), "uso.123"))
            ' A disposed form would mean the screen closed during the answers. The collected texts
            ' are shown if so.
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            Assert.Equal(2, FInteiro(FEscalar("select count(1) from TB_CRF where CrfQru in (718201, 718202) and CrfPrefixoQru='USO.123' and CrfPrefixo=123 and CrfRtDestino=9718")))
            Assert.Equal("USO.123", wFrm.DvwQrus("pref qru", 0).Value)
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMPFJI2_ImprimeAPesquisaComTodasAsColunas()
        ' PfjCadastro is taken as max + 1, or 1 when the table is empty, so the insert never
        ' reuses an existing key.
        FEscalar("insert TB_PFJ (PfjCadastro, PfjGrupo, PfjCodigo, PfjPessoa, PfjNome, PfjSituacao) values (@p0, 1, 71801, 1, 'Impresso Uso Pesquisa', 1)", FInteiro(FEscalar("select isnull(max(PfjCadastro),0)+1 from TB_PFJ")))
        Dim wFrm = CType(FAbrir("TSMPFJI2"), FRMPFJI2)
        Try
            ' Earlier Dados*.html files are deleted so that Single finds only the file this print
            ' writes.
            For Each wVelho In IO.Directory.GetFiles(wpPastaDocumentos, "Dados*.html") : IO.File.Delete(wVelho) : Next
            wFrm.CadastroTxt.Text = "Impresso Uso"
            Dim lMsg = FResponder(Sub() SClicar(wFrm.PesquisarBtn))
            ' Only the row selected: under Mono SelectAll (none selected = all) selects no rows
            wFrm.DvwPesquisa.Rows(0).Selected = True
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ImpressaoBtn)))
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            Assert.Contains("Impresso Uso Pesquisa", IO.File.ReadAllText(IO.Directory.GetFiles(wpPastaDocumentos, "Dados*.html").Single))
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMPFJI1_CodigoJaCadastradoNaoGravaAPessoa()
        ' The guard keeps repeated runs from inserting type 4 twice. TSMPFJI1_4 opens the screen
        ' for this type.
        FEscalar("if not exists (select 1 from TB_TFJ where TfjTipo=4) insert TB_TFJ (TfjTipo, TfjNome, TfjFisica, TfjJuridica, TfjCpfCnpj, TfjTipoCodigo) values (4, 'Fornecedores', 1, 1, 0, 0)")
        ' Code 71802 is already taken for type 4, so saving a new person with it must be refused.
        FEscalar("insert TB_RFJ (RfjCadastro, RfjTipo, RfjCodigo, RfjSituacao) values (0, 4, '71802', 1)")
        Dim wFrm = CType(FAbrir("TSMPFJI1_4"), FRMPFJI1)
        Try
            SClicar(wFrm.NovoBtn)
            wFrm.NomeTxt.Text = "Fornecedor Uso Repetido" : wFrm.PessoaCbx.SelectedIndex = 2 : wFrm.CpfCnpjTxt.Text = "41815037000155" : wFrm.CodigoTxt.Text = "71802"
            Dim lMsg = FResponder(Sub() SClicar(wFrm.GravarBtn))
            Assert.Contains(lMsg, Function(m) m.Contains("Código já cadastrado"))
            ' Neither the name nor the CNPJ may be found, proving no TB_PFJ row was written at
            ' all.
            Assert.Equal(0, FInteiro(FEscalar("select count(1) from TB_PFJ where PfjNome='Fornecedor Uso Repetido' or PfjCpfCnpj=41815037000155")))
        Finally
            SFechar(wFrm)
        End Try
    End Sub
End Class
