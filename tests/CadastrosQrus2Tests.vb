Imports System.Reflection
Imports SolnoLor.Tests.ProgramaFixture

<Collection("Programa")>
Public Class CadastrosQrus2Tests

    Private Shared ReadOnly wSufixo As Integer = Environment.TickCount And &HFFFFF

    Friend Shared Sub SEvento(wControle As Control, wMetodo As String, wArgs As EventArgs)
        ' Calls a non-public instance method of the control by reflection, such as the protected
        ' OnCellDoubleClick of a grid, so that its handler runs as if the user had acted. The
        ' method is matched by name and by the exact runtime type of wArgs. If nothing matches,
        ' GetMethod returns Nothing and the Invoke call throws.
        wControle.GetType().GetMethod(wMetodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {wArgs.GetType()}, Nothing).Invoke(wControle, {wArgs})
    End Sub

    Private Shared Function FConfigurar(aChaves As String(), aValores As String()) As String()
        ' Zip pairs each key with the value at the same position and stops at the shorter array.
        ' The returned array holds what Configurar gives back for each key, and the tests pass it
        ' back in their Finally blocks to restore the earlier settings.
        Return aChaves.Zip(aValores, Function(c, v) ProgramaFixture.Configurar(c, v)).ToArray
    End Function

    Private Shared Function FEscalarInteiro(wSql As String, ParamArray aPar As Object()) As Long
        ' Runs the query and turns its single value into a Long through FInteiro, so that counts
        ' and ids can be compared as numbers.
        Return FInteiro(FEscalar(wSql, aPar))
    End Function

    Friend Shared Function FJuntar(lMsg As List(Of String)) As String
        ' Joins the collected messages into one assertion text, so a failing test shows what the
        ' form reported.
        Return String.Join(" / ", lMsg)
    End Function

    Friend Shared Function FCpf(wBase As Long) As String
        ' Keeps only the last nine digits of the base and pads them with leading zeros. Those nine
        ' digits are the body of the CPF.
        Dim wCpf = Format(wBase Mod 1000000000, "000000000")
        For iDv = 0 To 1
            ' Each digit is weighted by Length+1-i. The first pass has 9 digits with weights 10
            ' down to 2. The second pass also covers the new digit, so it has 10 digits with
            ' weights 11 down to 2. For 111444777 the first sum is 162, and 162 mod 11 is 8, so
            ' the digit is 3. The second sum is 204, which gives 5, so the result is 11144477735.
            Dim wSoma = Enumerable.Range(0, wCpf.Length).Sum(Function(i) Val(wCpf(i)) * (wCpf.Length + 1 - i))
            ' When the remainder is 0 or 1 the check digit is 0. Otherwise it is 11 minus the
            ' remainder.
            wCpf &= If(wSoma Mod 11 < 2, 0, 11 - wSoma Mod 11).ToString
        Next
        Return wCpf
    End Function

    Private Shared Sub STipos()
        For Each wTipo In {1, 2, 3, 4, 5}
            ' The insert happens only when the type is missing, so each test can call STipos on
            ' every run without making duplicates.
            FEscalar("if not exists (select 1 from TB_TFJ where TfjTipo=@p0) insert TB_TFJ (TfjTipo, TfjNome, TfjFisica, TfjJuridica, TfjCpfCnpj, TfjTipoCodigo) values (@p0, 'Tipo', 1, 1, 0, 1)", wTipo)
        Next
    End Sub


    <Fact>
    Public Sub FRMPFJI2_SegundaLinhaDaPesquisaGravaOProprioCadastro()
        STipos()
        ' Takes the next free PfjCadastro, which is 1 when the table is empty. The two rows below
        ' use that number and the one after it.
        Dim wCadastro = FEscalarInteiro("select isnull(max(PfjCadastro),0)+1 from TB_PFJ")
        For iAux = 0 To 1
            ' "AB"(iAux) picks the letter A for the first row and B for the second. Both rows
            ' share the "Linha {wSufixo}" prefix that the search uses. Each row gets a distinct
            ' valid CPF built from its own base.
            FEscalar("insert TB_PFJ (PfjCadastro, PfjGrupo, PfjCodigo, PfjPessoa, PfjCpfCnpj, PfjNome, PfjSituacao) values (@p0, 1, @p0, 1, @p1, @p2, 1)", wCadastro + iAux, CLng(FCpf(730000000 + wSufixo + iAux)), $"Linha {wSufixo} {"AB"(iAux)}")
        Next
        Dim wFrm = CType(FAbrir("TSMPFJI2"), FRMPFJI2)
        Try
            ' Searching for the shared prefix makes both inserted rows appear in the grid.
            wFrm.CadastroTxt.Text = $"Linha {wSufixo}"
            FResponder(Sub() SClicar(wFrm.PesquisarBtn))
            ' Selecting the second row of the result loads that record into the form. The
            ' assertion below expects this to be the B row.
            wFrm.DvwPesquisa.CurrentCell = wFrm.DvwPesquisa("nome", 1)
            wFrm.NomeTxt.Text = $"Linha {wSufixo} B Alterada"
            FResponder(Sub() SClicar(wFrm.GravarBtn))
            ' Both names are read back in one string. This shows that the save changed only the
            ' selected record and left the A row as it was.
            Assert.Equal($"Linha {wSufixo} A|Linha {wSufixo} B Alterada", $"{FEscalar("select PfjNome from TB_PFJ where PfjCadastro=@p0", wCadastro)}|{FEscalar("select PfjNome from TB_PFJ where PfjCadastro=@p0", wCadastro + 1)}")
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMPFJI2_ContaConferidaGravadaInativadaEExcluida()
        ' The CPF comes from a base in a range not used by the other tests, so the search does not
        ' find it and the form offers a new record.
        Dim wCpf = FCpf(710000000 + wSufixo)
        ' Mod is applied before +, so the account number is 500000 plus a value from 0 to 399999.
        ' That keeps it within 500000 to 899999.
        Dim wConta = 500000 + wSufixo Mod 400000
        STipos()
        Dim wFrm = CType(FAbrir("TSMPFJI2"), FRMPFJI2)
        Try
            wFrm.CadastroTxt.Text = wCpf
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal("NOVO", wFrm.CadastroTxt.Text)
            wFrm.NomeTxt.Text = $"Favorecido Banco {wSufixo}"
            ' Fills the same group, account type, bank 237 and agency for every attempt, so only
            ' the check digit after the dash changes between saves.
            Dim SConta = Sub(wDv As String)
                             wFrm.GrupoCbx.SelectedIndex = 1 : wFrm.TipoContaCbx.SelectedIndex = 1
                             wFrm.BancoTxt.Text = "237" : wFrm.AgenciaTxt.Text = "1234" : wFrm.ContaTxt.Text = $"{wConta}-{wDv}"
                         End Sub
            ' A letter X as check digit must be rejected before anything is written.
            SConta("X")
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.Contains(lMsg, Function(m) m.Contains("DV conta incorreto"))
            ' The correct digit comes from FBradescoDv for the same account number, so this save
            ' is expected to succeed.
            SConta(JalviRenFunctions.FBradescoDv(wConta))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            ' Finds the new account through the person's CPF and every field the form filled in,
            ' requiring an active account (CfjSituacao=1). Its id is used for the inactivate and
            ' delete steps below.
            Dim wId = FEscalarInteiro("select CfjContaId from TB_CFJ join TB_PFJ on PfjCadastro=CfjCadastro where PfjCpfCnpj=@p0 and CfjBanco=237 and CfjAgencia=1234 and CfjConta=@p1 and CfjTipoConta=1 and CfjSituacao=1", CLng(wCpf), wConta)
            Assert.True(wId > 0, FJuntar(lMsg))
            ' A second, different person is given the same bank, agency and account. The save must
            ' fail with "Conta já cadastrada".
            wFrm.CadastroTxt.Text = FCpf(711000000 + wSufixo)
            FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            wFrm.NomeTxt.Text = $"Outro Favorecido {wSufixo}"
            SConta(JalviRenFunctions.FBradescoDv(wConta))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.Contains(lMsg, Function(m) m.Contains("Conta já cadastrada"))
            ' Leaves the second person before searching the first CPF again, so the form shows the
            ' saved account.
            ProgramaFixture.SClicar(wFrm.SairBtn)
            wFrm.CadastroTxt.Text = wCpf
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' The button caption shows the action it offers. Before the click the account is
            ' active, so the button offers to inactivate it.
            Assert.True(wFrm.SituacaoContaBtn.Text = "INATIVAR conta", FJuntar(lMsg))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.SituacaoContaBtn))
            ' After the click the row holds CfjSituacao 2, and the caption switches to offer
            ' reactivation.
            Assert.True(FEscalarInteiro("select CfjSituacao from TB_CFJ where CfjContaId=@p0", wId) = 2, FJuntar(lMsg))
            Assert.Equal("ATIVAR conta", wFrm.SituacaoContaBtn.Text)
            ' Deleting the account must remove the row outright, not just change its status.
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExcluirContaBtn))
            Assert.True(FEscalarInteiro("select count(1) from TB_CFJ where CfjContaId=@p0", wId) = 0, FJuntar(lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMPFJI1_FuncionarioNovoGanhaCodigoDoTipo5EInativa()
        STipos()
        Dim wNome = $"Funcionario Cadastro {wSufixo}"
        ' The TSMPFJI1_5 entry opens the register for type 5. The record is then expected under
        ' PfjGrupo 5 and with a type 5 relationship code.
        Dim wFrm = CType(FAbrir("TSMPFJI1_5"), FRMPFJI1)
        Try
            ProgramaFixture.SClicar(wFrm.NovoBtn)
            wFrm.NomeTxt.Text = wNome
            wFrm.PessoaCbx.SelectedIndex = 1
            wFrm.CpfCnpjTxt.Text = FCpf(720000000 + wSufixo)
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Dim wCadastro = FEscalarInteiro("select PfjCadastro from TB_PFJ where PfjNome=@p0 and PfjGrupo=5 and PfjPessoa=1", wNome)
            Assert.True(wCadastro > 0, FJuntar(lMsg))
            Dim wCodigo = FTexto(FEscalar("select RfjCodigo from TB_RFJ where RfjCadastro=@p0 and RfjTipo=5 and RfjSituacao=1", wCadastro), 0)
            ' The code written to TB_RFJ must be non-empty and equal to what the form shows after
            ' saving.
            Assert.True(wCodigo <> "" AndAlso wCodigo = wFrm.CodigoTxt.Text, FJuntar(lMsg))
            ' The enum value is used as the combo index, which relies on the list order matching
            ' RFJ.ESituacao.
            wFrm.SituacaoCbx.SelectedIndex = RFJ.ESituacao.Inativo
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.True(FEscalarInteiro("select RfjSituacao from TB_RFJ where RfjCadastro=@p0 and RfjTipo=5 and RfjCodigo=@p1", wCadastro, wCodigo) = RFJ.ESituacao.Inativo, FJuntar(lMsg))
            ' Keeps the CPF as the form displays it, so the next record repeats exactly that text.
            Dim wCpf = wFrm.CpfCnpjTxt.Text
            ProgramaFixture.SClicar(wFrm.NovoBtn)
            wFrm.NomeTxt.Text = "Funcionario Repetido" : wFrm.PessoaCbx.SelectedIndex = 1 : wFrm.CpfCnpjTxt.Text = wCpf
            ' A new record with the same CPF must be refused with "CPF/CNPJ já cadastrado".
            Assert.Contains(FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn)), Function(m) m.Contains("CPF/CNPJ já cadastrado"))
            ' After the refused save, no transaction may be left open on the test connection.
            Assert.Equal(0, FInteiro(FSqlExecuteScalar("select @@trancount")))
        Finally
            wFrm.Close()
        End Try
    End Sub


    Private Shared Sub SCorrida(wQru As Integer, wContrato As Integer, wSituacao As Integer, wValor As Decimal)
        ' @p2 fills both CrfVrCorrida and CrfVrQruOrigem. Every ride is dated three days back,
        ' with prefix 101 and payment form 1.
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfData, CrfVrCorrida, CrfVrQruOrigem, CrfContrato, CrfSituacao, CrfFormaPagto, CrfEmpresa, CrfPrefixo) values (1, 1, @p0, @p1, @p2, @p2, @p3, @p4, 1, 1, 101)",
                wQru, Today.AddDays(-3), wValor, wContrato, wSituacao)
    End Sub

    <Fact>
    Public Sub FRMCRFC1_ResumoAbreAsCorridasQueSeEditamEReativam()
        Dim wQru = 811000000 + wSufixo
        Dim wContrato = 1
        ' Two rides under contract 1: the first with status 2 and value 20, to be edited, and the
        ' second with status 1 and value 0, to be reactivated.
        SCorrida(wQru, wContrato, 2, 20D) : SCorrida(wQru + 1, wContrato, 1, 0D)
        ' Turns on the setting that reactivates rides as electronic deposits, and keeps the
        ' earlier value so the Finally block can restore it.
        Dim wAntes = ProgramaFixture.Configurar("FRMCRFC1-Reativar corridas como eletrônico depositado", "True")
        Dim wFrm = CType(FAbrir("TSMCRFC1"), FRMCRFC1)
        Try
            ' Searches by date, with both limits set to the day the rides were inserted.
            wFrm.CampoCbx.SelectedIndex = 0
            wFrm.DataDePkr.Value = Today.AddDays(-3) : wFrm.DataAtePkr.Value = Today.AddDays(-3)
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            ' Finds the summary row for contract 1. Double-clicking it lists that contract's rides
            ' in DvwQrus.
            Dim wLinha = wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) FInteiro(r.Cells("Contrato").Value) = wContrato)
            Assert.True(wLinha IsNot Nothing, FJuntar(lMsg))
            lMsg = FResponder(Sub() SEvento(wFrm.DvwResumo, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, wLinha.Index)))
            Dim wQruLinha = wFrm.DvwQrus.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) FInteiro(r.Cells("qru").Value) = wQru)
            Assert.True(wQruLinha IsNot Nothing, FJuntar(lMsg))
            Dim wColuna = wFrm.DvwQrus.Columns("qru").Index
            ' The double-click goes to the qru column of the first ride, which loads that ride for
            ' editing.
            lMsg = FResponder(Sub() SEvento(wFrm.DvwQrus, "OnCellDoubleClick", New DataGridViewCellEventArgs(wColuna, wQruLinha.Index)))
            wFrm.AtualizarMatriculaChk.Checked = False
            ' The value is typed with a decimal comma. The query below expects it stored as 27.5.
            wFrm.NovoVrCorridaTxt.Text = "27,50"
            wFrm.NovaOrigemTxt.Text = "Rua Nova"
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Assert.True(FEscalarInteiro("select count(1) from TB_CRF where CrfQru=@p0 and CrfVrCorrida=27.5 and CrfOrigem='Rua Nova'", wQru) = 1, FJuntar(lMsg))
            wFrm.DvwQrus.ClearSelection()
            ' Only the second ride is selected, so the reactivation acts on it alone.
            wFrm.DvwQrus.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("qru").Value) = wQru + 1).Selected = True
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ReativarCorridaBtn))
            ' Reactivation is expected to set status 3 and payment form 8, and to copy the ride
            ' number into CrfBoleto.
            Assert.True(FEscalarInteiro("select count(1) from TB_CRF where CrfQru=@p0 and CrfSituacao=3 and CrfFormaPagto=8 and CrfBoleto=@p0", wQru + 1) = 1, FJuntar(lMsg))
        Finally
            wFrm.Close()
            ProgramaFixture.Configurar("FRMCRFC1-Reativar corridas como eletrônico depositado", wAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI8_ArquivoCsvViraCorridaACobrar()
        Dim wId = 841000000 + wSufixo
        Dim wCabecalho = "id_loja,nome_loja,id,tipo,estado,data,moeda,detalhe,origem,total,pagador"
        ' Contract 96061 is created only if missing, because the import writes its rides to that
        ' contract.
        FEscalar("if not exists (select 1 from TB_CLD where CldContrato=96061) insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (96061, 1, 'Rappi Pay', 1)")
        Dim aChaves = {"FRMCRFI8-contrato", "FRMCRFI8-tipo de QRU", "FRMCRFI8-perfil corridas/campanhas", "FRMCRFI8-importar corridas a partir de dd/mm/aaaa", "FRMCRFI8-cabeçalho corridas no arquivo csv"}
        ' The header setting is the same string written as the first line of the file. The other
        ' settings fix the contract, the QRU type 8 and a start date before the ride date.
        Dim aAntes = FConfigurar(aChaves, {"96061", "8", "0,1,2", "01/01/2020", wCabecalho})
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), $"rappipay{wSufixo}.csv")
        ' A single data line with a quoted date two days back and a total written with a decimal
        ' point (31.50). The stored value is checked as 31.5.
        IO.File.WriteAllLines(wArquivo, {wCabecalho, $"1,""Loja"",{wId},""STORE_TRANSFER"",""APPROVED"",""{Today.AddDays(-2):yyyy-MM-dd} 10:30:00"",""BRL"",""x"",""Compra en caja: 4321"",31.50,""maria"""})
        Dim wFrm As FRMCRFI8
        Try
            ' The form is opened inside FResponder and assigned from the lambda. If opening fails,
            ' wFrm stays Nothing, which is why the Finally block uses ?.
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI8"), FRMCRFI8))
            ' The temporary file path is passed to FResponder together with the button click.
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ArquivoCsvBtn), wArquivo:=wArquivo)
            Assert.True(wFrm.DvwCorridas.RowCount = 1 AndAlso wFrm.ProcessarBtn.Enabled, wFrm.ErrosTxt.Text & FJuntar(lMsg))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProcessarBtn))
            ' The new ride must carry the configured contract and QRU type, payment form 8 and the
            ' file's total.
            Assert.True(FEscalarInteiro("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=8 and CrfQru=@p0 and CrfContrato=96061 and CrfFormaPagto=8 and CrfVrCorrida=31.5", wId) = 1, FJuntar(lMsg))
        Finally
            wFrm?.Close()
            IO.File.Delete(wArquivo)
            FConfigurar(aChaves, aAntes)
        End Try
    End Sub
    ''' <summary>The settings FRMCRFI7 reads on opening and the values its extract tests give them.</summary>
    Private Shared ReadOnly aChavesWappa As String() = {"FRMCRFI7-Datas e perfis Wappa", "FRMCRFI7-Data inicial", "FRMCRFI7-tipo de QRU", "FRMCRFI7-contrato atual", "FRMCRFI7-contrato anterior", "FRMCRFI7-importar corridas a partir de dd/mm/aaaa"}
    ''' <summary>
    ''' Each value belongs to the key at the same position in aChavesWappa.
    ''' </summary>
    Private Shared ReadOnly aValoresWappa As String() = {"01/01/2020|1", "01/01/2020", "7", "5555", "55", "01/01/2020"}

    <Fact>
    Public Sub FRMCRFI7_ExtratoWappaLidoEProcessadoGravaCorrida()
        Dim wQru = 851000000 + wSufixo
        Dim wPasta = IO.Path.Combine(IO.Path.GetTempPath(), $"wappa{wSufixo}")
        IO.Directory.CreateDirectory(wPasta)
        ' The extract is pipe-separated text written to a file with a .bmp name inside its own
        ' folder, and the form reads it from that path.
        Dim wArquivo = IO.Path.Combine(wPasta, "extrato.bmp")
        Dim wData = Today.AddDays(-2)
        ' A header line and one ride with a value written as 45,90. The receipt column is
        ' "Recebido em" followed by the date.
        IO.File.WriteAllLines(wArquivo, {"DATA DA VENDA|Nº OP|Nº SOLICITACAO|NOME|VALOR(R$)|EMPRESA|TÁXI|ORIGEM:|DESTINO:|KM PERCORRIDO:|OBSERVAÇÃO:|RECEBIMENTO:|ESTORNO",
                $"{wData:dd/MM/yyyy} 09:15|{wQru}|777|JOAO DA SILVA|45,90|ACME|99123|Rua A, 10|Rua B, 20|12||Recebido em {wData:dd/MM/yyyy} - Empresa pagadora: ACME|N"})
        Dim aAntes = FConfigurar(aChavesWappa, aValoresWappa)
        Dim wFrm As FRMCRFI7
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI7"), FRMCRFI7))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExtratosBtn), wArquivo:=wArquivo)
            Assert.True(wFrm.DvwCorridas.RowCount = 1 AndAlso wFrm.ProcessarBtn.Enabled, wFrm.ErrosTxt.Text & FJuntar(lMsg))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProcessarBtn))
            ' CrfCc must hold the receipt date taken from the "Recebido em" text, in dd/MM/yyyy.
            Assert.True(FEscalarInteiro("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=7 and CrfQru=@p0 and CrfContrato=5555 and CrfVrCorrida=45.9 and CrfCc=@p1", wQru, $"{wData:dd/MM/yyyy}") = 1, FJuntar(lMsg))
            ' Once processed, the extract file is no longer at its path. Deleting the folder in
            ' Finally also covers runs that fail earlier.
            Assert.False(IO.File.Exists(wArquivo))
        Finally
            wFrm?.Close()
            IO.Directory.Delete(wPasta, True)
            FConfigurar(aChavesWappa, aAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI7_UltimaCorridaEmDuasLinhasLidaUmaVez()
        Dim wPasta = IO.Path.Combine(IO.Path.GetTempPath(), $"wappa-quebra{wSufixo}")
        IO.Directory.CreateDirectory(wPasta)
        Dim wArquivo = IO.Path.Combine(wPasta, "extrato.bmp")
        Dim wData = Today.AddDays(-2)
        ' The same ride split over two lines: the second line starts with | and carries the last
        ' columns. The form must read it as one ride, not two.
        IO.File.WriteAllLines(wArquivo, {"DATA DA VENDA|Nº OP|Nº SOLICITACAO|NOME|VALOR(R$)|EMPRESA|TÁXI|ORIGEM:|DESTINO:|KM PERCORRIDO:|OBSERVAÇÃO:|RECEBIMENTO:|ESTORNO",
                $"{wData:dd/MM/yyyy} 09:15|{852000000 + wSufixo}|777|JOAO DA SILVA|45,90|ACME|99123|Rua A, 10|Rua B, 20|12",
                $"|Recebido em {wData:dd/MM/yyyy} - Empresa pagadora: ACME|N"})
        Dim aAntes = FConfigurar(aChavesWappa, aValoresWappa)
        Dim wFrm As FRMCRFI7
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI7"), FRMCRFI7))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.ExtratosBtn), wArquivo:=wArquivo)
            Assert.True(wFrm.DvwCorridas.RowCount = 1 AndAlso wFrm.ProcessarBtn.Enabled, wFrm.ErrosTxt.Text & FJuntar(lMsg))
        Finally
            wFrm?.Close()
            IO.Directory.Delete(wPasta, True)
            FConfigurar(aChavesWappa, aAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI5_TaxistasEEmpresasDoTaxiMachineViramMotoristasEConveniadas()
        ' Removes the drivers and contracts left by earlier runs, so the import writes them fresh
        ' and each count below is exactly 1.
        FEscalar("delete TB_MTR where MtrIdPrefixo in (501, 502) and MtrPrefixo in (101, 102) delete TB_CLD where CldContrato in (7001, 7002) and CldIdContrato in (901, 902)")
        ' Contracts that other tests write straight into TB_CLD lack the CNPJ that FRMCLDI1 requires: they take one, marked negative, while Empresas lists the contracts.
        FEscalar("update TB_CLD set CldCpfCnpj=-CldContrato where CldCpfCnpj is null and CldContrato<>96061")
        Dim wFrm = CType(FAbrir("TSMCRFI5"), FRMCRFI5)
        Try
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.TaxistasBtn))
            ' The expected driver values (id 501, prefix 101, CPF, plate) are those the import is
            ' expected to bring from the Taxi Machine side.
            Assert.True(FEscalarInteiro("select count(1) from TB_MTR where MtrIdPrefixo=501 and MtrPrefixo=101 and MtrCpfCnpj=12345678909 and MtrPlaca='FKT2B45'") = 1, FJuntar(lMsg))
            lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.EmpresasBtn))
            Assert.True(FEscalarInteiro("select count(1) from TB_CLD where CldContrato=7001 and CldIdContrato=901 and CldNome='Alfa Engenharia Ltda' and CldCpfCnpj=44555666000181") = 1, FJuntar(lMsg))
            Assert.False(wFrm.IsDisposed, FJuntar(lMsg))
            ' The contract list shows the CNPJ of contract 96061 formatted with dots, slash and
            ' dash.
            Assert.Equal("96.061.000/0001-70", wFrm.DvwDiversos.Rows.Cast(Of DataGridViewRow).Single(Function(r) FInteiro(r.Cells("contrato").Value) = 96061).Cells("cnpj").Value)
        Finally
            wFrm.Close()
            ' Puts back null on every CNPJ that was marked negative at the start.
            FEscalar("update TB_CLD set CldCpfCnpj=null where CldCpfCnpj<0")
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI5_TaxistaComPrefixoDeOutroIdEhRelatado()
        ' A driver with prefix 101 but id 599 is inserted first. Importing driver id 501 with the
        ' same prefix is then expected to be reported, quoting both ids.
        FEscalar("delete TB_MTR where MtrIdPrefixo in (501, 502, 599) or MtrPrefixo in (101, 102) insert TB_MTR (MtrNome, MtrPrefixo, MtrSituacao, MtrIdPrefixo) values ('Outro 101', 101, 1, 599)")
        Dim wFrm = CType(FAbrir("TSMCRFI5"), FRMCRFI5)
        Try
            Dim lMsg = FResponder(Sub() ProgramaFixture.SClicar(wFrm.TaxistasBtn))
            Assert.True(FJuntar(lMsg).Contains("ID 501 prefixo 101 com mesmo PREFIXO que ID 599 prefixo 101"), FJuntar(lMsg))
        Finally
            wFrm.Close()
            ' Removes the conflicting driver so the other Taxi Machine tests start without it.
            FEscalar("delete TB_MTR where MtrIdPrefixo=599")
        End Try
    End Sub

End Class
