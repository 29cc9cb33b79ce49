Imports System.Data.SqlClient

''' <summary>
''' Menus Cadastros (T01) e QRUs (T04): cada tela aberta como o menu a abre, cada tarefa pelos
''' seus botões, sobre dados criados aqui e sobre os bancos dos outros sistemas no substituto do SQL Server.
''' </summary>
<Collection("Programa")>
Public Class CadastrosQrusTests

    ''' <summary>
    ''' The same 20-bit counter as a string, read back with CInt wherever a number is built from it.
    ''' </summary>
    Private Shared ReadOnly wSufixo As String = (Environment.TickCount And &HFFFFF).ToString

    ''' <summary>Executa SQL com parâmetros num banco de outro sistema (AutoCab, EvraVex...) no substituto.</summary>
    Private Shared Sub SOutroBanco(wBanco As String, wSql As String, ParamArray aParametros As Object())
        ' Opens the named database on the same test server as the program, so data can be put
        ' where the import forms read it.
        Using wCon As New SqlConnection($"Server={ProgramaFixture.Servidor};Database={wBanco};User Id=sa;Password=demo")
            wCon.Open()
            Using wCmd As New SqlCommand(wSql, wCon)
                For iPar = 0 To aParametros.Length - 1
                    ' Parameters are named @p0, @p1… by their position in aParametros, matching
                    ' the placeholders in the SQL.
                    wCmd.Parameters.AddWithValue($"@p{iPar}", aParametros(iPar))
                Next
                wCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function FCpf(wBase As Long) As String
        Dim wCpf = Format(wBase Mod 1000000000, "000000000")
        For iDv = 0 To 1
            Dim wSoma = 0
            For iAux = 0 To wCpf.Length - 1
                wSoma += Val(wCpf(iAux)) * (wCpf.Length + 1 - iAux)
            Next
            ' Same check digit rule as in CadastrosQrus2Tests: a remainder below 2 gives 0,
            ' otherwise 11 minus the remainder.
            wCpf &= If(wSoma Mod 11 < 2, 0, 11 - wSoma Mod 11).ToString
        Next
        Return wCpf
    End Function

    ''' <summary>Tipos 1 a 5, código automático (FRMPFJI2 grava a posição na lista como grupo, que deve ser o próprio TfjTipo).</summary>
    Private Shared Sub STipos()
        For Each wTipo In {"1-Favorecidos", "2-Clientes", "3-Prestadores", "4-Fornecedores", "5-Funcionários"}
            ' Val reads the leading number and Split keeps the name after the dash, so
            ' "3-Prestadores" becomes type 3 named "Prestadores".
            ProgramaFixture.FEscalar("if not exists (select 1 from TB_TFJ where TfjTipo=@p0) insert TB_TFJ (TfjTipo, TfjNome, TfjFisica, TfjJuridica, TfjCpfCnpj, TfjTipoCodigo, TfjPagar, TfjReceber, TfjMultiplos, TfjInternacional) values (@p0, @p1, 1, 1, 0, 1, 1, 0, 0, 0)", CInt(Val(wTipo)), wTipo.Split("-")(1))
        Next
    End Sub

    ' ---------------------------------------------------------------- T01 Cadastros

    <Fact>
    Public Sub FRMPFJI1_FornecedorNovoGravaCadastroERelacionamento()
        STipos()
        Dim wNome = $"Fornecedor Cadastro {wSufixo}"
        ' The TSMPFJI1_4 entry opens the form on group 4, as the assertion on GrupoCbx checks.
        Dim wFrm As FRMPFJI1 = CType(ProgramaFixture.FAbrir("TSMPFJI1_4"), FRMPFJI1)
        Try
            Assert.Equal("4", Val(wFrm.GrupoCbx.SelectedItem).ToString)
            ProgramaFixture.SClicar(wFrm.NovoBtn)
            wFrm.NomeTxt.Text = wNome
            ' PessoaCbx index 2 is chosen, and no CPF/CNPJ is typed before saving.
            wFrm.PessoaCbx.SelectedIndex = 2
            wFrm.EmailTxt.Text = "fornecedor@cooperativa.example"
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn))
            Dim wCadastro = FInteiro(ProgramaFixture.FEscalar("select PfjCadastro from TB_PFJ where PfjNome=@p0 and PfjGrupo=4", wNome))
            Assert.True(wCadastro > 0, String.Join(" / ", lMsg))
            ' Saving must also create exactly one active type 4 relationship for the new record.
            Assert.Equal(1, FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_RFJ where RfjCadastro=@p0 and RfjTipo=4 and RfjSituacao=1", wCadastro)))
            ' A pesquisa pelo nome o encontra e mostra o código do relacionamento
            wFrm.PesquisarTxt.Text = $"Cadastro {wSufixo}"
            lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal(wCadastro.ToString, wFrm.CadastroTxt.Text)
            Assert.NotEqual("", wFrm.CodigoTxt.Text)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PFJ_FUpdateGravaInicioTerminoPixEObs()
        ' Mod comes before +, so the key falls between 900000 and 989999. The CEI test uses 800000
        ' upward, so the two never share a key.
        Dim wCadastro = 900000 + CInt(wSufixo) Mod 90000
        ' A fixed PfjAlteradoEm is written first, so the record read next carries a known change
        ' time.
        ProgramaFixture.FEscalar("insert TB_PFJ (PfjCadastro, PfjGrupo, PfjPessoa, PfjNome, PfjAlteradoEm) values (@p0, 4, 1, 'Pessoa Alterada', '2024-01-02 03:04:05')", wCadastro)
        ' cLido holds the row as stored and cPFJ holds the new values. FUpdate compares the two
        ' and returns an empty string when it succeeds.
        Dim cLido As New PFJ(wCadastro)
        Dim cPFJ As New PFJ(wCadastro) With {.Inicio = #2024-02-01#, .Termino = #2024-12-31#, .TipoPix = 2, .ChavePix = "pix@cooperativa.example", .Obs = "nota", .AlteradoPor = "Demo"}
        Assert.Equal("", PFJ.FUpdate(cPFJ, cLido))
        ' Style 120 converts each date to yyyy-mm-dd, so all five fields can be checked against
        ' one joined string.
        Assert.Equal("2024-02-01|2024-12-31|2|pix@cooperativa.example|nota", ProgramaFixture.FEscalar("select convert(varchar(10), PfjInicio, 120)+'|'+convert(varchar(10), PfjTermino, 120)+'|'+convert(varchar(3), PfjTipoPix)+'|'+PfjChavePix+'|'+PfjObs from TB_PFJ where PfjCadastro=@p0", wCadastro))
    End Sub

    ''' <summary>O CEI é texto (varchar(25)): gravado com a pontuação com que foi digitado.</summary>
    <Fact>
    Public Sub PFJ_FUpdateGravaCeiComPontuacao()
        Dim wCadastro = 800000 + CInt(wSufixo) Mod 90000
        ProgramaFixture.FEscalar("insert TB_PFJ (PfjCadastro, PfjGrupo, PfjPessoa, PfjNome, PfjAlteradoEm) values (@p0, 4, 2, 'Empresa Com CEI', '2024-01-02 03:04:05')", wCadastro)
        Dim cLido As New PFJ(wCadastro)
        Dim cPFJ As New PFJ(wCadastro) With {.Cei = "12.345.67890/12", .AlteradoPor = "Demo"}
        Assert.Equal("", PFJ.FUpdate(cPFJ, cLido))
        ' The CEI is read back with dots and slash intact.
        Assert.Equal("12.345.67890/12", ProgramaFixture.FEscalar("select PfjCei from TB_PFJ where PfjCadastro=@p0", wCadastro))
    End Sub

    <Fact>
    Public Sub FRMPFJI2_CpfNaoEncontradoAbreNovoEGravaNoGrupoPadrao()
        STipos()
        ' The default group for payment payees is set to 4, and the test then expects the new
        ' record in PfjGrupo 4.
        Dim wAntes = ProgramaFixture.Configurar("FRMLDPI1-Grupo padrão pagamento favorecidos", "4")
        Dim wCpf = FCpf(700000000 + CLng(wSufixo))
        Dim wFrm As FRMPFJI2 = CType(ProgramaFixture.FAbrir("TSMPFJI2"), FRMPFJI2)
        Try
            wFrm.CadastroTxt.Text = wCpf
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Equal("NOVO", wFrm.CadastroTxt.Text)
            wFrm.NomeTxt.Text = $"Favorecido Conta {wSufixo}"
            wFrm.TelefoneTxt.Text = "(11) 3333-4444"
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.GravarBtn)))
            ' The CPF is compared as a number (CLng), and a CPF is expected to give PfjPessoa 1.
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_PFJ where PfjCpfCnpj=@p0 and PfjPessoa=1 and PfjGrupo=4", CLng(wCpf))) = 1, String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
            ProgramaFixture.Configurar("FRMLDPI1-Grupo padrão pagamento favorecidos", wAntes)
        End Try
    End Sub

    ' ---------------------------------------------------------------- T04 QRUs

    <Fact>
    Public Sub FRMCRFC1_PesquisaCorridasPorNumeroECancelaComQta()
        Dim wQru = 810000000 + CInt(wSufixo)
        ' The ride is inserted with status 2. After the QTA button the assertion expects status 1.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfData, CrfVrCorrida, CrfContrato, CrfSituacao, CrfFormaPagto, CrfEmpresa) values (1, 1, @p0, @p1, 25.5, 1, 2, 1, 1)", wQru, Today)
        Dim wFrm As FRMCRFC1 = CType(ProgramaFixture.FAbrir("TSMCRFC1"), FRMCRFC1)
        Try
            ' Index 3 of CampoCbx is the choice that makes the search use the numbers typed in
            ' QrusTxt.
            wFrm.CampoCbx.SelectedIndex = 3
            wFrm.QrusTxt.Text = wQru.ToString
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.True(wFrm.DvwQrus.RowCount = 1, String.Join(" / ", lMsg))
            wFrm.DvwQrus.Rows(0).Selected = True
            ' Besides the click, an empty string is passed to FResponder as the second argument.
            lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.QtaBtn), "")
            ' On failure the message shows how many rows were selected and the status text, along
            ' with the collected messages.
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select CrfSituacao from TB_CRF where CrfQru=@p0", wQru)) = 1, $"{wFrm.DvwQrus.SelectedRows.Count} {wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI1_ImportaCorridasDoAutoCab()
        Dim wId = 600000 + CInt(wSufixo)
        Dim wQru = 820000000 + CInt(wSufixo)
        ' Fare is text with a thousands comma ('1,042.50') and Distance is '12.4'. The import is
        ' expected to store 1042.50 and a km total of 12.
        SOutroBanco("AutoCab", "insert vwCorridas (Id, CompanyId, OriginalAutoID, CustomerName, PickupAddress, DestinationAddress, Fare, PickupDueTime, CompletedAtTime, Distance, LoyaltyCardId, YourReference, Customer, DriverID, Reason) values (@p0, 7, @p1, 'Passageiro AutoCab', 'Rua A', 'Rua B', '1,042.50', @p2, @p3, '12.4', '123', '', 1, 101, 'Completed')",
                    wId, wQru, Today.AddHours(10), Today.AddHours(10.5))
        ' The import marker is set to one below the new row's id, so that row is the next to
        ' import. The connection setting points at the AutoCab database on the same test server.
        Dim aAntes = {ProgramaFixture.Configurar("AutoCab/Conexão", $"{ProgramaFixture.Servidor}|AutoCab|sa|demo|vwCorridas|1|7|100"), ProgramaFixture.Configurar("AutoCab/Importação", (wId - 1).ToString)}
        Dim wFrm As FRMCRFI1 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI1"), FRMCRFI1)
                                                      ' Opening the form starts the import. FEsperar waits
                                                      ' until the ride appears in TB_CRF.
                                                      ProgramaFixture.FEsperar(Function() FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfQru=@p0", wQru)) > 0)
                                                  End Sub)
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0 and CrfSituacao=2 and CrfKmTotal=12 and CrfPrefixo=101 and CrfVrCorrida=1042.50", wQru)) = 1, $"{ProgramaFixture.FEscalar("select concat(CrfTipoQru,'|',CrfSituacao,'|',CrfVrCorrida,'|',CrfData,'|',CrfKmTotal,'|',CrfEmpresa,'|',CrfPrefixo) from TB_CRF where CrfQru=@p0", wQru)} {wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
            ' After importing, the stored marker must have reached at least the imported id.
            Assert.True(FInteiro(FOcrSelect("AutoCab/Importação")) >= wId)
        Finally
            wFrm?.Close()
            ProgramaFixture.Configurar("AutoCab/Conexão", aAntes(0)) : ProgramaFixture.Configurar("AutoCab/Importação", aAntes(1))
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI2_ImportaQrusIndicadasDoEvraVex()
        Dim wQru = 830000000 + CInt(wSufixo)
        ' nrChamado is passed as text, and cdFormaPagamento is 5. With the payment setting below,
        ' the ride is expected to be stored with payment form 8.
        SOutroBanco("EvraVex", "insert vwChamados (nrChamado, dsNomePassageiro, dsLogradouroOrigem, dsNumeroOrigem, dsBairroOrigem, dsCidadeOrigem, dsLogradouroDestino, dsCidadeDestino, vlChamado, dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsCliente, dsSiglaMoto, dsStatus, cdFormaPagamento) values (@p0, 'Passageiro EvraVex', 'Rua A', '10', 'Centro', 'Campinas', 'Rua B', 'Campinas', 33, @p1, @p1, @p2, 7, '1', 'Cliente', '101', 'Final', 5)",
                    wQru.ToString, Today.AddHours(9), Today.AddHours(9.5))
        Dim aAntes = {ProgramaFixture.Configurar("EvraVex/Conexão", $"{ProgramaFixture.Servidor}|EvraVex|sa|demo|vwChamados|1"),
                      ProgramaFixture.Configurar("EvraVex/Conexão PET/WPET", $"{ProgramaFixture.Servidor}|EvraVexPet|sa|demo|vwPet"),
                      ProgramaFixture.Configurar("EvraVex/Forma Pagamento", "1,5|2,8|1-Dinheiro,5-Voucher|")}
        Dim wFrm As FRMCRFI2 = Nothing
        Try
            ' The form is assigned inside the lambda. If opening fails it stays Nothing, hence the
            ' ?. in Finally.
            Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI2"), FRMCRFI2))
            wFrm.QrusTxt.Text = wQru.ToString
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ImportarAgoraBtn)))
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0 and CrfSituacao=2 and CrfFormaPagto=8 and CrfVrCorrida=33 and CrfPrefixo=101", wQru)) = 1, String.Join(" / ", lMsg))
        Finally
            wFrm?.Close()
            ProgramaFixture.Configurar("EvraVex/Conexão", aAntes(0)) : ProgramaFixture.Configurar("EvraVex/Conexão PET/WPET", aAntes(1)) : ProgramaFixture.Configurar("EvraVex/Forma Pagamento", aAntes(2))
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI5_ImportaCorridasDoTaxiMachine()
        ' Passing Nothing clears the "imported up to" marker and keeps its earlier value to
        ' restore later.
        Dim wAntes = ProgramaFixture.Configurar("Taxi Machine importado até", Nothing)
        ' Deleting both ride numbers first lets the counts below reach exactly 1 on every run.
        ProgramaFixture.FEscalar("delete TB_CRF where CrfPrestador=1 and CrfQru in (880001, 880002)")
        Dim wFrm As FRMCRFI5 = CType(ProgramaFixture.FAbrir("TSMCRFI5"), FRMCRFI5)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.QrusBtn))
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfQru=880002 and CrfVrCorrida=1125.40")) = 1, $"{wFrm.StatusTxt.Text} {String.Join(" / ", lMsg)}")
            Assert.Equal(58.7D, CDec(ProgramaFixture.FEscalar("select CrfVrCorrida from TB_CRF where CrfPrestador=1 and CrfQru=880001")))
            ' The marker is expected to start with 06/03/2024 07:05 once these rides are imported.
            Assert.StartsWith("06/03/2024 07:05", FOcrSelect("Taxi Machine importado até"))
        Finally
            wFrm.Close()
            ProgramaFixture.Configurar("Taxi Machine importado até", wAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI5_CorridasNaoGravadasSaoPedidasDeNovo()
        Dim wAntes = ProgramaFixture.Configurar("Taxi Machine importado até", "01/03/2024 00:00:00")
        ' Keeps company 1's QRU type so the Finally block can restore it before closing the form.
        Dim wTipoQru = lEmpresaDados(1).TipoQru
        Dim wFrm As FRMCRFI5 = CType(ProgramaFixture.FAbrir("TSMCRFI5"), FRMCRFI5)
        Try
            ' A company with no QRU type: no ride can be written.
            lEmpresaDados(1).TipoQru = 0
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.QrusBtn))
            ' With no QRU type, no ride is written. The marker must then stay before 4/3/2024
            ' 9:40, so the same rides are requested on the next import.
            Assert.True(CDate(FOcrSelect("Taxi Machine importado até")) < #3/4/2024 9:40:00 AM#, $"{FOcrSelect("Taxi Machine importado até")} {String.Join(" / ", lMsg)}")
        Finally
            lEmpresaDados(1).TipoQru = wTipoQru
            wFrm.Close()
            ProgramaFixture.Configurar("Taxi Machine importado até", wAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI5_SemPeriodoResumePrefixosEContratos()
        ' One ride dated 1998 under contract 915051, far from any default period. It is deleted
        ' first, so there is only one on each run.
        ProgramaFixture.FEscalar("delete TB_CRF where CrfPrestador=1 and CrfTipoQru=9 and CrfQru=915051001 insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfContrato, CrfData, CrfVrCorrida, CrfSituacao, CrfPrefixo) values (1, 9, 915051001, 915051, '1998-02-10', 25.00, 2, 751)")
        Dim wFrm As FRMCRFI5 = CType(ProgramaFixture.FAbrir("TSMCRFI5"), FRMCRFI5)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub()
                                                      ' Both date labels are clicked before searching, and
                                                      ' the test name says the search then runs with no
                                                      ' period set. The ride's contract must still appear
                                                      ' in the result.
                                                      ProgramaFixture.SClicar(wFrm.DataDeLbl) : ProgramaFixture.SClicar(wFrm.DataAteLbl)
                                                      ProgramaFixture.SClicar(wFrm.PesquisarQrusBtn)
                                                  End Sub)
            ' The search must leave the form open.
            Assert.False(wFrm.IsDisposed, String.Join(" / ", lMsg))
            Assert.Contains(wFrm.DvwContratos.Rows.Cast(Of DataGridViewRow), Function(r) FInteiro(r.Cells("contrato").Value) = 915051)
        Finally
            ProgramaFixture.SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI7_PendentesListaCorridasWappaComPrevisao()
        Dim wQru = 850000000 + CInt(wSufixo)
        ' The CrfCc text ends in "(previsão)", and the pending list is expected to include this
        ' ride.
        ProgramaFixture.FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfData, CrfVrCorrida, CrfContrato, CrfSituacao, CrfCc, CrfPrefixo) values (1, 7, @p0, @p1, 41, 5555, 3, @p2, 101)", wQru, Today, $"{Today:dd/MM/yyyy} (previsão)")
        Dim aAntes = {ProgramaFixture.Configurar("FRMCRFI7-Datas e perfis Wappa", "01/01/2020|1"), ProgramaFixture.Configurar("FRMCRFI7-Data inicial", "01/01/2020")}
        Dim wFrm As FRMCRFI7 = Nothing
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI7"), FRMCRFI7))
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PendentesBtn)))
            Assert.True(wFrm.DvwPendentes.Rows.Cast(Of DataGridViewRow).Any(Function(r) FInteiro(r.Cells("qru").Value) = wQru), String.Join(" / ", lMsg))
        Finally
            wFrm?.Close()
            ProgramaFixture.Configurar("FRMCRFI7-Datas e perfis Wappa", aAntes(0)) : ProgramaFixture.Configurar("FRMCRFI7-Data inicial", aAntes(1))
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI8_PagamentosColadosViramCorridasACobrar()
        Dim wId = 840000000 + CInt(wSufixo)
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_CLD where CldContrato=96061) insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao) values (96061, 1, 'Rappi Pay', 1)")
        Dim aChaves = {"FRMCRFI8-contrato", "FRMCRFI8-tipo de QRU", "FRMCRFI8-perfil corridas/campanhas", "FRMCRFI8-palavras válidas para compras", "FRMCRFI8-importar corridas a partir de dd/mm/aaaa"}
        ' Same pairing as FConfigurar: each key takes its value, and the earlier values are kept
        ' for the loop in Finally.
        Dim aAntes = aChaves.Zip({"96061", "8", "0,1,2", "Reembolso", "01/01/2020"}, Function(c, v) ProgramaFixture.Configurar(c, v)).ToArray
        Dim wFrm As FRMCRFI8 = CType(ProgramaFixture.FAbrir("TSMCRFI8"), FRMCRFI8)
        Try
            ' Column headings first, then one payment: the id, the payer name, the origin, a
            ' month/day/year date with time, the amount written as "R$ 25,00" and the word
            ' Reembolso, which matches the configured valid words.
            Dim wTexto = String.Join(vbCrLf, {"ID", "CONTA", "ORIGEM", "DATA", "TOTAL", "REF.", "TRANS.", wId.ToString, "maria da silva", "Compre da caixa: 4321",
                                             $"{Today.Month}/{Today.Day}/{Today.Year}, 10:30", "R$ 25,00", "Reembolso", ""})
            ' Setting the text is all it takes for the form to parse it. ProcessarBtn must be
            ' enabled afterwards.
            Dim lMsg = ProgramaFixture.FResponder(Sub() wFrm.CorridasTxt.Text = wTexto)
            Assert.True(wFrm.ProcessarBtn.Enabled, $"{wFrm.ErrosTxt.Text} {String.Join(" / ", lMsg)}")
            lMsg.AddRange(ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ProcessarBtn)))
            ' The pasted payment must become one ride of 25 under contract 96061, with payment
            ' form 8 and CrfPerfil 1.
            Assert.True(FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=8 and CrfQru=@p0 and CrfContrato=96061 and CrfFormaPagto=8 and CrfVrCorrida=25 and CrfPerfil=1", wId)) = 1, String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
            For iAux = 0 To aChaves.Length - 1
                ProgramaFixture.Configurar(aChaves(iAux), aAntes(iAux))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFC1_DataFinalAnteriorAInicialNaoPesquisa()
        Dim wFrm As FRMCRFC1 = CType(ProgramaFixture.FAbrir("TSMCRFC1"), FRMCRFC1)
        Try
            wFrm.CampoCbx.SelectedIndex = 0
            wFrm.DataDePkr.Value = Today
            ' The final date is one day before the start date.
            wFrm.DataAtePkr.Value = Today.AddDays(-1)
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.PesquisarBtn))
            Assert.Contains(lMsg, Function(m) m.Contains("A data final não pode ser anterior à data inicial"))
            ' The rejected search must leave the summary grid hidden.
            Assert.False(wFrm.DvwResumo.Visible)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI8_CabecalhoIncorretoNaoLiberaProcessar()
        Dim wFrm As FRMCRFI8 = Nothing
        ProgramaFixture.FResponder(Sub() wFrm = CType(ProgramaFixture.FAbrir("TSMCRFI8"), FRMCRFI8))
        Try
            ' The pasted text has only four column headings, so it is expected to be refused with
            ' a header error and ProcessarBtn must stay disabled.
            ProgramaFixture.FResponder(Sub() wFrm.CorridasTxt.Text = String.Join(vbCrLf, {"ID", "CONTA", "DATA", "TOTAL", "1", "x", "y", "z", "w", "v", "u", "t", "s"}))
            Assert.Contains("Cabeçalho das colunas incorreto", wFrm.ErrosTxt.Text)
            Assert.False(wFrm.ProcessarBtn.Enabled)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI4_LeArquivoDbfDoOriginal()
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), "solnolor-testes", $"original{wSufixo}.dbf")
        ' The array has 65 bytes (indices 0 to 64), so Take(65) copies all of it as the file
        ' header.
        Dim aCabecalho(64) As Byte
        aCabecalho(0) = 3 : aCabecalho(4) = 2 : aCabecalho(8) = 65 : aCabecalho(10) = 11
        ' Two records of 11 characters each, both starting with a space.
        Dim wRegistros = Text.Encoding.ASCII.GetBytes(" QRU0000001 QRU0000002")
        IO.File.WriteAllBytes(wArquivo, aCabecalho.Take(65).Concat(wRegistros).ToArray)
        Dim wFrm As FRMCRFI4 = CType(ProgramaFixture.FAbrir("TSMCRFI4"), FRMCRFI4)
        Try
            Dim lMsg = ProgramaFixture.FResponder(Sub() ProgramaFixture.SClicar(wFrm.ArquivoBtn), wArquivo:=wArquivo)
            Assert.True(wFrm.Dvw.RowCount = 2, String.Join(" / ", lMsg))
            ' The second grid row's "conteúdo" cell must hold the second record exactly as
            ' written, including its leading space.
            Assert.Equal(" QRU0000002", wFrm.Dvw("conteúdo", 1).Value.ToString)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI6_AbreComSeuTitulo()
        Dim wFrm = ProgramaFixture.FAbrir("TSMCRFI6")
        ' The TSMCRFI6 entry must open an FRMCRFI6 form, checked by exact type.
        Assert.IsType(Of FRMCRFI6)(wFrm)
        wFrm.Close()
    End Sub
End Class
