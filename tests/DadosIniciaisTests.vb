Imports System.Reflection
Imports SolnoLor.Tests.ProgramaFixture
Imports SolnoLor.Tests.CadastrosQrus2Tests

''' <summary>
''' Each job on the settings, layouts and hosted files that db/ and the hosting ship (no
''' setting of the job written here), opened as its menu item opens it. The other systems' connections
''' point at this run's stand-in, whose port differs from the shipped one.
''' </summary>
<Collection("Programa")>
Public Class DadosIniciaisTests

    ''' <summary>
    ''' The low 20 bits range from 0 to 1048575. Added to a base such as 917000000, this gives at
    ''' most 918048575.
    ''' </summary>
    Private Shared ReadOnly wSufixo As Integer = Environment.TickCount And &HFFFFF
    ''' <summary>
    ''' Read once. The e-mail test looks for delivered messages under its mail/new folder.
    ''' </summary>
    Private Shared ReadOnly wSaida As String = Environment.GetEnvironmentVariable("SOLNOLOR_OUT")

    ''' <summary>
    ''' The order of these keys matters, because FConexoesEvraVex pairs each key by index with a
    ''' default value.
    ''' </summary>
    Private Shared ReadOnly aConexoes As String() = {"EvraVex/Conexão", "EvraVex/Conexão PET/WPET", "EvraVex/Conexão portal"}

    ''' <summary>Points EvraVex's connections at this run's stand-in (wAntes Nothing) or back to wAntes; returns what they held.</summary>
    Friend Shared Function FConexoesEvraVex(Optional wAntes As String() = Nothing) As String()
        ' Each key is set to wAntes(i), or to the default at the same index when wAntes or that
        ' entry is Nothing. Because Configurar returns what the key held, the result is the
        ' previous settings. The first call saves them, and passing that array back later restores
        ' them.
        Return aConexoes.Select(Function(c, i) Configurar(c, If(wAntes?(i), {$"{Servidor}|EvraVex|sa|demo|vwChamados|1", $"{Servidor}|EvraVexPet|sa|demo|vwPet", $"{Servidor}|Evravex|sa|demo|vwPortal|1|"}(i)))).ToArray
    End Function

    <Fact>
    Public Sub FRMPFJI1_FuncionarioNovoGravaNoTipo5()
        Dim wNome = $"Funcionario Dados {wSufixo}"
        ' The menu item with suffix _5 opens the form already on group 5, as the two asserts
        ' check.
        Dim wFrm As FRMPFJI1 = CType(FAbrir("TSMPFJI1_5"), FRMPFJI1)
        Try
            Assert.Equal("FRMPFJI1 - Funcionários", wFrm.Text)
            Assert.Equal("5-Funcionários", wFrm.GrupoCbx.SelectedItem)
            SClicar(wFrm.NovoBtn)
            wFrm.NomeTxt.Text = wNome : wFrm.PessoaCbx.SelectedIndex = 1 : wFrm.EmailTxt.Text = "funcionario@cooperativa.example"
            Dim lMsg = FResponder(Sub() SClicar(wFrm.GravarBtn))
            ' Exactly one register with this run's name must exist in group 5, and it must be
            ' linked by a type-5 TB_RFJ row.
            Assert.True(FInteiro(FEscalar("select count(1) from TB_PFJ join TB_RFJ on RfjCadastro=PfjCadastro and RfjTipo=5 where PfjNome=@p0 and PfjGrupo=5", wNome)) = 1, FJuntar(lMsg))
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMPFJI2_CpfNovoGravaNoGrupoPadraoDosFavorecidos()
        ' Mod 100000 keeps the base number within 917000000 to 917099999 before FCpf builds the
        ' CPF from it.
        Dim wCpf = FCpf(917000000 + wSufixo Mod 100000)
        Dim wFrm As FRMPFJI2 = CType(FAbrir("TSMPFJI2"), FRMPFJI2)
        Try
            wFrm.CadastroTxt.Text = wCpf
            ' Searching for a CPF that does not exist leaves the form ready for a new register,
            ' with group 3 preselected.
            Dim lMsg = FResponder(Sub() SClicar(wFrm.PesquisarBtn))
            Assert.Equal("3-Favorecidos", wFrm.GrupoCbx.SelectedItem)
            wFrm.NomeTxt.Text = $"Favorecido Dados {wSufixo}" : wFrm.TelefoneTxt.Text = "(11) 3333-4444"
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.GravarBtn)))
            Assert.True(FInteiro(FEscalar("select count(1) from TB_PFJ where PfjCpfCnpj=@p0 and PfjGrupo=3", CLng(wCpf))) = 1, FJuntar(lMsg))
            ' Its entries in company 1 are summed under the company's own name (register 1), not a person's.
            Dim wCadastro = FInteiro(FEscalar("select PfjCadastro from TB_PFJ where PfjCpfCnpj=@p0", CLng(wCpf)))
            ' A value-10 entry with history 1001 in company 1 gives the summary grid a row to show
            ' for the new register.
            FEscalar("insert TB_LDP (LdpData, LdpValor, LdpHistorico, LdpCadastro, LdpEmpresa, LdpSituacao) values (@p0, 10, 1001, @p1, 1, 1)", Today, wCadastro)
            wFrm.CadastroTxt.Text = wCadastro.ToString
            ' Checking ValoresChk loads the summary, and any dialogs it raises are answered.
            lMsg.AddRange(FResponder(Sub() wFrm.ValoresChk.Checked = True))
            Assert.True("Cooperativa de Táxi Demonstração" = FTexto(wFrm.DvwResumo("nome", 0).Value, 0), FJuntar(lMsg))
        Finally
            SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI2_PrimeiraImportacaoIncrementalDoEvraVex()
        Dim wQru = 917000000 + wSufixo
        ' The finished ride is dated two days ago, from 10:00 to 10:30. It is worth 44, has
        ' payment form 2 and contract '1', and its QRU goes in as text.
        FEscalar("insert EvraVex.dbo.vwChamados (nrChamado, dsNomePassageiro, dsLogradouroOrigem, dsCidadeOrigem, dsLogradouroDestino, vlChamado, dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsSiglaMoto, dsStatus, cdFormaPagamento) values (@p0, 'Passageiro Dados', 'Rua A', 'Campinas', 'Rua B', 44, @p1, @p1, @p2, 5, '1', '101', 'Final', 2)",
                 wQru.ToString, Today.AddDays(-2).AddHours(10), Today.AddDays(-2).AddHours(10.5))
        ' This points the connections at this run's databases and keeps the previous values for
        ' the Finally block.
        Dim aAntes = FConexoesEvraVex()
        Dim wFrm As FRMCRFI2 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI2"), FRMCRFI2))
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ImportarAgoraBtn)))
            ' Exactly one ride must be imported under provider 1 and QRU type 1, carrying the
            ' source's payment form and value.
            Assert.True(FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=1 and CrfQru=@p0 and CrfFormaPagto=2 and CrfVrCorrida=44", wQru)) = 1, FJuntar(lMsg))
            ' The import setting must end in "|1" after this first import.
            Assert.EndsWith("|1", FOcrSelect("EVRAVEX/IMPORTAÇÃO"))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            FConexoesEvraVex(aAntes)
        End Try
    End Sub

    ''' <summary>As ProgramaFixture.FResponder, typing aRespostas in turn in the InputBoxes and closing (cancelling) those after them.</summary>
    Friend Shared Function FResponderEmOrdem(wAcao As Action, ParamArray aRespostas As String()) As List(Of String)
        ' lTextos collects the text of every modal form the timer handles. iResposta indexes the
        ' next answer to type.
        Dim lTextos As New List(Of String), iResposta = 0
        ' This is a Windows Forms timer, so its ticks run on the UI thread, including inside the
        ' message loop of a modal dialog that wAcao opens. That is how it reaches each dialog in
        ' turn.
        Dim wTimer As New Timer With {.Interval = 200}
        AddHandler wTimer.Tick, Sub()
                                    ' The modal forms are copied to a list first, because closing
                                    ' a form changes OpenForms while it is being looped over.
                                    For Each wForm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                        ' The message-box text is read from the private
                                        ' msgbox_text field when the form type has one. The
                                        ' null-conditional gives Nothing otherwise, and
                                        ' String.Join treats that as empty. It is put ahead of the
                                        ' controls' texts.
                                        lTextos.Add(String.Join(" ", wForm.Controls.Cast(Of Control).Select(Function(c) c.Text).Prepend(wForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(wForm))))
                                        ' A form with a TextBox is treated as an input box.
                                        Dim wTxt = wForm.Controls.OfType(Of TextBox).FirstOrDefault
                                        ' Once the answers run out, further input boxes are closed
                                        ' without accepting, which cancels them.
                                        If wTxt IsNot Nothing AndAlso iResposta >= aRespostas.Length Then wForm.Close() : Continue For
                                        If wTxt IsNot Nothing Then wTxt.Text = aRespostas(iResposta) : iResposta += 1
                                        ' For example, with answers {"CDT"}, the first input box
                                        ' gets "CDT" and is accepted, a second one is closed, and
                                        ' a message box is accepted or closed.
                                        If wForm.AcceptButton IsNot Nothing Then wForm.AcceptButton.PerformClick() Else wForm.Close()
                                    Next
                                End Sub
        wTimer.Start()
        Try
            wAcao()
        Finally
            ' The timer is stopped even when wAcao throws, so it never answers dialogs after the
            ' helper returns.
            wTimer.Stop()
        End Try
        Return lTextos
    End Function

    ''' <summary>A finished ride of yesterday in the EvraVex portal (vwPortal), by wNome's car wSiglaMoto, and the partner contract
    ''' wContrato (TB_CLD) whose transfer sigla wSigla imports it under QRU type wTipoQru.</summary>
    Friend Shared Sub SCorridaNoPortal(wQru As Integer, wNome As String, wSiglaMoto As String, wValor As Decimal, wContrato As Integer, wSigla As String, wTipoQru As Integer)
        ' The parameters follow the argument order: @p0 is the QRU, @p1 is yesterday for both
        ' dates, @p2 is the name, @p3 is the car's sigla, and @p4 is the value. The ride runs from
        ' 09:00 to 09:40, covers 8 km and has payment form 8.
        FEscalar("insert Evravex.dbo.vwPortal (nrChamado, dsNomeFantasia, dsNomePassageiro, dsLogradouroOrigem, dsCidadeOrigem, dsLogradouroDestino, vlChamado, dtCadastro, dtChamado, hrInicio, hrFim, nrKm, nrContrato, dsSiglaMoto, dsStatus, cdFormaPagamento) values (@p0, @p2, 'Passageiro Portal', 'Rua C', 'Campinas', 'Rua D', @p4, @p1, @p1, '09:00:00', '09:40:00', 8, '1', @p3, 'Finalizado', 8)",
                 wQru, Today.AddDays(-1), wNome, wSiglaMoto, wValor)
        ' The contract is deleted before insert so reruns keep one row. wNome fills both names,
        ' wSigla fills CldDsTransbordo, and wTipoQru fills CldIdTransbordo.
        FEscalar("delete TB_CLD where CldContrato=@p0 insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao, CldDsTransbordo, CldIdTransbordo, CldNomeFantasiaTransbordo) values (@p0, 1, @p1, 1, @p2, @p3, @p1)",
                 wContrato, wNome, wSigla, wTipoQru)
    End Sub

    <Fact>
    Public Sub FRMCRFI2_ImportaDoPortalDoEvraVex()
        Dim wQru = 917100000 + wSufixo
        SCorridaNoPortal(wQru, "Conveniada Dados", "77", 52, 9175, "CDD", 75)
        Dim aAntes = FConexoesEvraVex()
        Dim wFrm As FRMCRFI2 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI2"), FRMCRFI2))
            ' Checking the box asks for the portal search, answered with "<sigla> <qru>".
            lMsg.AddRange(FResponderEmOrdem(Sub() wFrm.PesquisarNoPortalChk.Checked = True, $"CDD {wQru}"))
            ' The prefix joins the contract's sigla and the ride's car sigla, "CDD" and "77", with
            ' a dot. Payment form 8 comes from the portal row.
            Assert.True(FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=75 and CrfQru=@p0 and CrfPrefixoQru='CDD.77' and CrfFormaPagto=8", wQru)) = 1, FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            FEscalar("delete TB_CLD where CldContrato=9175")
            FConexoesEvraVex(aAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI2_QruDigitadaImportaDoPortalPelaSigla()
        Dim wQru = 917600000 + wSufixo
        SCorridaNoPortal(wQru, "Conveniada Sigla", "79", 53, 9176, "CDT", 75)
        Dim aAntes = FConexoesEvraVex()
        Dim wFrm As FRMCRFI2 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI2"), FRMCRFI2))
            ' With the QRU already typed, the portal search asks only for the sigla, so the single
            ' answer is "CDT".
            wFrm.QrusTxt.Text = wQru.ToString
            lMsg.AddRange(FResponderEmOrdem(Sub() wFrm.PesquisarNoPortalChk.Checked = True, "CDT"))
            Assert.True(FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=75 and CrfQru=@p0 and CrfPrefixoQru='CDT.79'", wQru)) = 1, FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            FEscalar("delete TB_CLD where CldContrato=9176")
            FConexoesEvraVex(aAntes)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI7_ExtratoWappaGravaACorridaNoContratoWappa()
        Dim wQru = 917200000 + wSufixo
        ' A folder per run holds the statement. It is removed with its contents in the Finally
        ' block.
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), $"wappa-dados{wSufixo}", "extrato.bmp")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(wArquivo))
        Dim wData = Today.AddDays(-3)
        ' The statement is a header plus one pipe-separated row dated three days ago. It uses the
        ' QRU as the operation number and a comma-decimal value of 31,70.
        IO.File.WriteAllLines(wArquivo, {"DATA DA VENDA|Nº OP|Nº SOLICITACAO|NOME|VALOR(R$)|EMPRESA|TÁXI|ORIGEM:|DESTINO:|KM PERCORRIDO:|OBSERVAÇÃO:|RECEBIMENTO:|ESTORNO",
                $"{wData:dd/MM/yyyy} 08:10|{wQru}|778|MARIA DA SILVA|31,70|ACME|99124|Rua A, 1|Rua B, 2|9||Recebido em {wData:dd/MM/yyyy} - Empresa pagadora: ACME|N"})
        Dim wFrm As FRMCRFI7 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI7"), FRMCRFI7))
            ' The file dialog opened by ExtratosBtn is answered with this path.
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ExtratosBtn), wArquivo:=wArquivo))
            ' Processar is enabled only when the file was accepted. Otherwise ErrosTxt explains
            ' why, and the assert message shows it.
            Assert.True(wFrm.ProcessarBtn.Enabled, wFrm.ErrosTxt.Text & FJuntar(lMsg))
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ProcessarBtn)))
            ' The contract 5555 and QRU type 7 are not set here, so they come from the data the
            ' program ships.
            Assert.True(FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=7 and CrfQru=@p0 and CrfContrato=5555 and CrfVrCorrida=31.7 and CrfPerfil=1", wQru)) = 1, FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            IO.Directory.Delete(IO.Path.GetDirectoryName(wArquivo), True)
        End Try
    End Sub

    <Fact>
    Public Sub FRMCRFI8_ArquivoCsvRappiPayViraCorridaACobrar()
        Dim wId = 917300000 + wSufixo
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), $"rappipay-dados{wSufixo}.csv")
        ' VB doubles the quote characters, so each field reaches the file quoted. The id is this
        ' run's wId, the total 27.40 uses a dot decimal, and the date is yesterday at 11:00.
        IO.File.WriteAllLines(wArquivo, {"id_loja,nome_loja,id,tipo,estado,data,moeda,detalhe,origem,total,pagador",
                                         $"1,""Loja"",{wId},""STORE_TRANSFER"",""APPROVED"",""{Today.AddDays(-1):yyyy-MM-dd} 11:00:00"",""BRL"",""x"",""Compra en caja: 4322"",27.40,""joao"""})
        Dim wFrm As FRMCRFI8 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMCRFI8"), FRMCRFI8))
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ArquivoCsvBtn), wArquivo:=wArquivo))
            Assert.True(wFrm.ProcessarBtn.Enabled, wFrm.ErrosTxt.Text & FJuntar(lMsg))
            lMsg.AddRange(FResponder(Sub() SClicar(wFrm.ProcessarBtn)))
            ' Contract 96061 must be found in the shipped data, so a "Contrato inexistente"
            ' message fails the test before the count is checked.
            Assert.DoesNotContain(lMsg, Function(m) m.Contains("Contrato inexistente"))
            Assert.True(FInteiro(FEscalar("select count(1) from TB_CRF where CrfPrestador=1 and CrfTipoQru=8 and CrfQru=@p0 and CrfContrato=96061 and CrfVrCorrida=27.4 and CrfPerfil=1", wId)) = 1, FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            IO.File.Delete(wArquivo)
        End Try
    End Sub

    <Fact>
    Public Sub FRMDPTI1_ReciboDoRdPorEmailListaAsCorridas()
        Dim wEmail = $"rd{wSufixo}@cooperativa.example"
        ' The driver prefix is cleared first so the lookup by prefix 9174 finds only this run's
        ' driver.
        FEscalar("delete TB_MTR where MtrPrefixo=9174")
        Dim wMatricula = FInteiro(FEscalar("insert TB_MTR (MtrPrefixo, MtrEmpresa, MtrNome, MtrEmail, MtrSituacao, MtrPessoa) values (9174, 1, 'Motorista 9174', @p0, 1, 1) select scope_identity()", wEmail))
        ' This creates a deposit of 60 with one slip for the driver. Its id links the ride below
        ' through CrfDeposito.
        Dim wRd = FInteiro(FEscalar("insert TB_DPT (DptTpDepositante, DptDtDeposito, DptDtVencimento, DptMatricula, DptPrefixo, DptSituacao, DptEmpresa, DptQtBoletos, DptVrBoletos, DptVrDeposito) values (1, @p0, @p0, @p1, 9174, 1, 1, 1, 60.00, 60.00) select scope_identity()", Today, wMatricula))
        Dim wQru = 917400000 + wSufixo
        FEscalar("insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfDeposito, CrfSituacao, CrfVrCorrida, CrfContrato, CrfPrefixo, CrfData, CrfInicio) values (1, 1, @p0, @p1, 3, 60.00, 1, 9174, @p2, '08:30')", wQru, wRd, Today)
        Dim wFrm As FRMDPTI1 = Nothing
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm = CType(FAbrir("TSMDPTI1"), FRMDPTI1)
                                      wFrm.PrefixoConveniadaDataCbx.SelectedIndex = 1 : wFrm.PrefixoConveniadaTxt.Text = "9174"
                                      SClicar(wFrm.DepositoPesquisarBtn)
                                      ' The option must be on before the click, because the cell
                                      ' click is what sends the receipt.
                                      wFrm.EnviarEmailAoClicarChk.Checked = True
                                      SEvento(wFrm.DvwDepositos, "OnCellClick", New DataGridViewCellEventArgs(wFrm.DvwDepositos.Columns("depósito").Index, 0))
                                  End Sub)
            Dim wMensagem As String = Nothing
            ' FEsperar polls until a delivered message addressed to this run's unique e-mail
            ' appears.
            Assert.True(FEsperar(Function()
                                     wMensagem = IO.Directory.GetFiles(IO.Path.Combine(wSaida, "mail", "new")).Select(Function(f) IO.File.ReadAllText(f)).FirstOrDefault(Function(t) t.Contains(wEmail))
                                     Return wMensagem IsNot Nothing
                                 End Function), FJuntar(lMsg))
            ' Headers end at the first blank line (LF LF). The rest has its LF line breaks
            ' removed, is decoded from Base64 and read as UTF-8. This works only for a single-part
            ' body.
            Dim wCorpo = Text.Encoding.UTF8.GetString(Convert.FromBase64String(wMensagem.Split({vbLf & vbLf}, 2, StringSplitOptions.None)(1).Replace(vbLf, "")))
            ' The QRU is formatted with group separators under the current culture, for example
            ' 917412345 as "917.412.345" under pt-BR.
            Assert.Contains($"<td class='d'>{wQru:#,##0}</td><td class='d'>9174</td>", wCorpo)
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
        End Try
    End Sub

    ''' <summary>A payee of wCadastro (a CPF) with its Bradesco account wCadastro, as the DARF and GPS screens take them; returns the CPF.</summary>
    Private Shared Function FContribuinte(wCadastro As Integer) As String
        ' For example, 917901 becomes 917901000 before FCpf turns it into a CPF.
        Dim wCpf = FCpf(wCadastro * 1000L)
        ' Removing any earlier register and account with this id keeps the inserts from
        ' duplicating on reruns.
        FEscalar("delete TB_PFJ where PfjCadastro=@p0 delete TB_CFJ where CfjContaId=@p0", wCadastro)
        FEscalar("insert TB_PFJ (PfjCadastro, PfjGrupo, PfjNome, PfjPessoa, PfjCpfCnpj, PfjSituacao) values (@p0, 1, @p1, 1, @p2, 1)", wCadastro, $"Contribuinte {wCadastro}", CLng(wCpf))
        ' The account id equals the register id and is its own master account. The screens later
        ' show it in ContaIdTxt and write it to LdpCtaConta.
        FEscalar("insert TB_CFJ (CfjContaId, CfjCadastro, CfjBanco, CfjAgencia, CfjConta, CfjContaDv, CfjTipoConta, CfjContaMestre, CfjSituacao) values (@p0, @p0, 237, 1234, 56789, '1', 1, @p0, 1)", wCadastro)
        Return wCpf
    End Function

    ''' <summary>Types wTexto in the box and leaves it, as the user does.</summary>
    Private Shared Sub SDigitar(wTxt As TextBox, wTexto As String)
        wTxt.Text = wTexto
        ' Setting Text alone does not run the form's leave handlers, so OnLostFocus is raised to
        ' run the lookups a user would trigger.
        SEvento(wTxt, "OnLostFocus", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' FRMLDPI2/3's Gravar ends at HorarioEVersaoCorretos in a test: the entry and slip it then writes for what wTela holds
    ''' (payee wCadastro, account, code, due date, principal, no fines), through the wInsertLdpGtr handed over by FRMLDPI1,
    ''' formatted as Gravar formats it; returns the slip's GuiaId.
    ''' </summary>
    Private Shared Function FGravarGuia(wInsert As String, wTela As Form, wCadastro As Integer, wHistorico As Integer, wApuracao As Date, wCompetencia As Date) As Integer
        ' The register, account and history are loaded from wCadastro, the account id on screen
        ' and wHistorico, and their fields fill the insert.
        Dim cPfj As New PFJ(wCadastro), cCfj As New CFJ(CInt(wTela.Controls("ContaIdTxt").Text), True), cHtr As New HTR(wHistorico)
        Dim wVencimento = CDate(wTela.Controls("VencimentoTxt").Text), wTotal = Fdecimal(wTela.Controls("VrTotalTxt").Text)
        ' {0} is the line break, and the remaining arguments must follow the placeholders of the
        ' form's insert template in order. Changing that template means changing this list. Status
        ' 3, zero fines and three login fields are fixed. The scalar returned is the GuiaId.
        Return FInteiro(FSqlExecuteScalar(String.Format(wInsert, vbCrLf, FSqlData(wVencimento), FSqlNumeric(wTotal), FSqlNumeric(cHtr.Historico), FSqlStr(cHtr.Descricao), FSqlNumeric(cCfj.ContaId),
            FSqlStr(wpLogin), FSqlStr(wpLogin), FSqlStr(wpLogin), FSqlData(wVencimento), FSqlNumeric(3), FSqlNumeric(cCfj.Cadastro), FSqlNumeric(cPfj.Cadastro), FSqlNumeric(cHtr.TipoPix),
            FSqlNumeric(cCfj.Cadastro), FSqlNumeric(cCfj.ContaId), FSqlNumeric(cHtr.TipoPix), FSqlStr(cHtr.Descricao), FSqlNumeric(CInt(wTela.Controls("CodigoReceitaTxt").Text)), FSqlNumeric(cHtr.Historico),
            FSqlStr(cPfj.Nome), FSqlNumeric(cPfj.Pessoa), FSqlNumeric(cPfj.CpfCnpj), FSqlStr(cPfj.Endereco), FSqlNumeric(cPfj.Numero), FSqlStr(cPfj.Complemento), FSqlStr(cPfj.Bairro),
            FSqlStr(cPfj.Cidade), FSqlStr(cPfj.Estado), FSqlStr(cPfj.Cep), FSqlStr(cPfj.Telefone), FSqlData(wApuracao), FSqlData(wCompetencia), FSqlData(wVencimento), FSqlStr(""),
            FSqlNumeric(0), FSqlNumeric(0), FSqlNumeric(0), FSqlNumeric(Fdecimal(wTela.Controls("VrPrincipalTxt").Text)), FSqlNumeric(0), FSqlNumeric(0), FSqlNumeric(0), FSqlNumeric(0),
            FSqlNumeric(wTotal), FSqlNumeric(1), FSqlStr(wpLogin))))
    End Function

    ''' <summary>Sair clears the screen being filled, a second Sair closes it; the main window, FRMLDPI1 and the connection stay.</summary>
    Private Shared Sub SSair(wTela As Form, wFrm As FRMLDPI1)
        ' The first Sair only clears the filled fields, as the empty CpfCnpjTxt shows.
        FResponder(Sub() SClicar(wTela.Controls("SairBtn")))
        Assert.Equal("", wTela.Controls("CpfCnpjTxt").Text)
        FResponder(Sub() SClicar(wTela.Controls("SairBtn")))
        ' Messages are pumped for about one second (20 × 50 ms) so the close and dispose can
        ' finish before the checks.
        For iAux = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        Assert.True(wTela.IsDisposed AndAlso Not wFrm.IsDisposed AndAlso Not wFrm.MdiParent.IsDisposed AndAlso JalviRenSql.Connection.State = ConnectionState.Open)
    End Sub

    <Fact>
    Public Sub FRMLDPI1_BotoesDoDemoEDarfPeloCodigoDaReceita()
        Dim wCpf = FContribuinte(917901)
        Dim wFrm As FRMLDPI1 = Nothing, wDarf As FRMLDPI3 = Nothing
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm = CType(FAbrir("TSMLDPI1"), FRMLDPI1)
                                      SClicar(wFrm.DarfBtn)
                                      wDarf = wFrm.MdiParent.MdiChildren.OfType(Of FRMLDPI3).Single
                                      ' ContaIdTxt is retyped with its own value so its leave
                                      ' handler loads the account.
                                      SDigitar(wDarf.CpfCnpjTxt, wCpf) : SDigitar(wDarf.CodigoReceitaTxt, "3280") : SDigitar(wDarf.ContaIdTxt, wDarf.ContaIdTxt.Text)
                                      SDigitar(wDarf.VencimentoTxt, Today.AddDays(10).ToString("dd/MM/yyyy")) : SDigitar(wDarf.VrPrincipalTxt, "150")
                                  End Sub)
            Assert.True({wFrm.PesquisarBtn, wFrm.NovoBtn, wFrm.DarfBtn, wFrm.GpsBtn}.All(Function(b) b.Enabled))
            Assert.True(wDarf.BackgroundImage IsNot Nothing AndAlso wDarf.DarfPbx.Image Is wDarf.BackgroundImage, FJuntar(lMsg))
            ' The total is shown with a comma decimal ("150,00"), and the account id comes from
            ' the payee's account.
            Assert.Equal("Darf Irrf Cooperados|917901|150,00", $"{wDarf.HtrNomeTxt.Text}|{wDarf.ContaIdTxt.Text}|{wDarf.VrTotalTxt.Text}")
            Assert.True(wDarf.StatusTxt.Text.StartsWith("Titular: Contribuinte 917901"), wDarf.StatusTxt.Text & " " & FJuntar(lMsg))
            ' DARF passes an assessment date and no competence; GPS does the opposite.
            Dim wGuia = FGravarGuia(FRMLDPI3.wInsertLdpGtr, wDarf, 917901, 1001, wDarf.ApuracaoPkr.Value.Date, Nothing)
            ' LdpTipoPix is 6 here and 8 for GPS. Both come from the history through cHtr.TipoPix.
            Assert.True(FInteiro(FEscalar("select count(1) from TB_GTR join TB_LDP on LdpLancamento=GtrLancamento where GtrGuiaId=@p0 and GtrCodigoReceita=3280 and GtrCpfCnpj=@p1 and GtrVrTotal=150 and GtrApuracao is not null and LdpHistorico=1001 and LdpCtaConta=917901 and LdpSituacao=3 and LdpTipoPix=6",
                                          wGuia, CLng(wCpf))) = 1, $"guia {wGuia}")
            SSair(wDarf, wFrm)
        Finally
            If wDarf IsNot Nothing Then SFechar(wDarf)
            If wFrm IsNot Nothing Then SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPI2_GpsAbreEAceitaOCodigoDaReceita()
        Dim wCpf = FContribuinte(917902)
        Dim wFrm As FRMLDPI1 = Nothing, wGps As FRMLDPI2 = Nothing
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm = CType(FAbrir("TSMLDPI1"), FRMLDPI1)
                                      SClicar(wFrm.GpsBtn)
                                      wGps = wFrm.MdiParent.MdiChildren.OfType(Of FRMLDPI2).Single
                                      SDigitar(wGps.CpfCnpjTxt, wCpf) : SDigitar(wGps.CodigoReceitaTxt, "2100") : SDigitar(wGps.ContaIdTxt, wGps.ContaIdTxt.Text)
                                      SDigitar(wGps.VencimentoTxt, Today.AddDays(10).ToString("dd/MM/yyyy")) : SDigitar(wGps.VrPrincipalTxt, "80")
                                  End Sub)
            Assert.True(wGps.BackgroundImage IsNot Nothing AndAlso wGps.GpsPbx.Image Is wGps.BackgroundImage, FJuntar(lMsg))
            Assert.Equal("Gps Inss|917902|80,00", $"{wGps.HtrNomeTxt.Text}|{wGps.ContaIdTxt.Text}|{wGps.VrTotalTxt.Text}")
            Assert.True(wGps.StatusTxt.Text.StartsWith("Titular: Contribuinte 917902"), wGps.StatusTxt.Text & " " & FJuntar(lMsg))
            Dim wGuia = FGravarGuia(FRMLDPI2.wInsertLdpGtr, wGps, 917902, 1002, Nothing, wGps.CompetenciaPkr.Value.Date)
            Assert.True(FInteiro(FEscalar("select count(1) from TB_GTR join TB_LDP on LdpLancamento=GtrLancamento where GtrGuiaId=@p0 and GtrCodigoReceita=2100 and GtrCpfCnpj=@p1 and GtrVrTotal=80 and GtrCompetencia is not null and LdpHistorico=1002 and LdpCtaConta=917902 and LdpSituacao=3 and LdpTipoPix=8",
                                          wGuia, CLng(wCpf))) = 1, $"guia {wGuia}")
            SSair(wGps, wFrm)
        Finally
            If wGps IsNot Nothing Then SFechar(wGps)
            If wFrm IsNot Nothing Then SFechar(wFrm)
        End Try
    End Sub

    <Fact>
    Public Sub FRMLDPP2_RetornoDoBradescoTemSuasOcorrencias()
        FEscalar("delete TB_CTA where CtaConta=9177 insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo) values (9177, 1, 237, 9177, 91770, '5', 'Pagamentos 9177', 2)")
        ' The per-test folder comes from FinanceiroRetornoTests.FPasta.
        Dim wPasta = FinanceiroRetornoTests.FPasta("ldpp2-bradesco")
        ' A remittance's header: its occurrences are checked before it is set apart as no return.
        IO.File.WriteAllLines(IO.Path.Combine(wPasta, "remessa.txt"), {FinanceiroRetornoTests.FFebraban(3, 237, 4, 0, 1, 0, 6, "", 3, "080", 1, 2, 14, 11222333000181L, 20, "", 5, 9177, 1, "", 12, 91770, 1, "", 1, "5",
                30, "COOPERATIVA TESTE", 30, "BANCO BRADESCO", 10, "", 1, 1, 8, "05032026", 6, "101112", 6, 0, 3, 0, 5, 0, 20, "", 20, "", 19, "", 10, "")})
        ' This is the name the screen gives the file once it sets it apart.
        Dim wNome = "20260305.101112.237.9177.000000091770.1.001.rem"
        Try
            ' The two paths are passed to FinanceiroRetornoTests.FResponder for the dialogs raised
            ' while the screen opens.
            Dim lMsg = FinanceiroRetornoTests.FResponder(Sub() MDIPrincipal.AbrirForm(SolnoLor.My.MyProject.Forms.MDIPrincipal, "TSMLDPP2"), $"{wPasta}\remessa.txt", $"{wPasta}\{wNome}")
            ' Passing means the file was moved under Outros with the new name.
            Assert.True(IO.File.Exists(IO.Path.Combine(wPasta, "Outros", wNome)), FJuntar(lMsg))
        Finally
            FEscalar("delete TB_CTA where CtaConta=9177")
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTB1_RetornoComEntradaConfirmadaRegistraOTitulo()
        Dim wVencimento = Today.AddDays(10)
        ' Leftovers are deleted child first, so the inserts below start from a clean state.
        FEscalar("delete TB_DBT where DbtTipo=1 and DbtDocumento=917801 delete TB_FTR where FtrEmpresa=1 and FtrFatura=917801 delete TB_CLD where CldContrato=9178 delete TB_CTA where CtaConta=9178")
        ' This is the collection account. CtaRetornoCobranca is 3.
        FEscalar("insert TB_CTA (CtaConta, CtaEmpresa, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaNome, CtaTipo, CtaRetornoCobranca) values (9178, 1, 341, 9178, 91780, '5', 'Cobrança 9178', 1, 3)")
        FEscalar("insert TB_CLD (CldContrato, CldEmpresa, CldNome, CldNomeFantasia) values (9178, 1, 'Cliente 9178 Ltda', 'Cliente 9178')")
        FEscalar("insert TB_FTR (FtrEmpresa, FtrFatura, FtrFaturamento, FtrContrato, FtrVrLiquido) values (1, 917801, @p0, 9178, 80)", Today)
        ' This creates open debit 917801 of 80, due ten days ahead. The return file's detail line
        ' refers to the same document and due date.
        FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtVencimento, DbtVrDebito, DbtSituacao) values (1, 1, 917801, @p0, 80, 1)", wVencimento)
        Dim wPasta = FinanceiroRetornoTests.FPasta("dbtb1-entrada")
        Dim wArquivo = IO.Path.Combine(wPasta, $"341.9178.0091780.000004.{Today:yyyy.MM.dd}.ret")
        ' The header and detail dates use the ddMMyy form.
        Dim wData = Today.ToString("ddMMyy")
        IO.File.WriteAllLines(wArquivo, {
            FinanceiroRetornoTests.FRegistro(1, 1, "02RETORNO01COBRANCA", 27, "91780091780", 38, "5", 47, "COOPERATIVA TESTE", 77, "341BANCO ITAU S.A.", 95, wData, 101, "01600BPI00004", 114, wData),
            FinanceiroRetornoTests.FRegistro(2, 1, "102", 4, "11222333000181", 18, "91780091780", 29, "5", 63, "00917801", 83, "10900917801", 94, "0", 108, "I02", 111, wData,
                      127, "00917801", 147, wVencimento.ToString("ddMMyy"), 153, "0000000008000", 166, "341", 169, "91785", 174, "01", 176, New String("0"c, 13 + 26 + 13 * 3),
                      254, "0000000000000", 267, New String("0"c, 26), 302, New String("0"c, 4 + 13 + 6), 325, "CLIENTE 9178"),
            FinanceiroRetornoTests.FRegistro(3, 1, "9201341")})
        Dim wFrm As FRMDBTB1 = Nothing
        Try
            ' Opening the screen picks the return file through the dialog answer.
            Dim lMsg = FinanceiroRetornoTests.FResponder(Sub() wFrm = CType(FAbrir("TSMDBTB1"), FRMDBTB1), $"{wPasta}\{IO.Path.GetFileName(wArquivo)}")
            Assert.True(wFrm.ProcessarBtn.Enabled, FJuntar(lMsg) & " / " & wFrm.BaixasTxt.Text)
            lMsg.AddRange(FinanceiroRetornoTests.FResponder(Sub() wFrm.ProcessarBtn.PerformClick()))
            ' After processing, the debit must be registered with occurrence 2 and still open
            ' (status 1).
            Assert.True(FInteiro(FEscalar("select count(1) from TB_DBT where DbtTipo=1 and DbtDocumento=917801 and DbtRegistrado=1 and DbtOcorrencia=2 and DbtSituacao=1")) = 1, FJuntar(lMsg))
        Finally
            ' The form is closed only if processing did not already dispose it, and any dialogs
            ' raised on close are answered.
            If wFrm IsNot Nothing AndAlso Not wFrm.IsDisposed Then FinanceiroRetornoTests.FResponder(Sub() wFrm.Close())
            FEscalar("delete TB_CTA where CtaConta=9178")
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTI1_AlteraAMensalidadeDaTabelaETipoDeUnidade()
        ' The price row is replaced with value 150, valid from today, so the grid shows a known
        ' starting row.
        FEscalar("delete TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=6 and PrmHistorico=101 insert TB_PRM (PrmEmpresa, PrmTabela, PrmTipoUnidade, PrmHistorico, PrmValor, PrmVigencia) values (1, 1, 6, 101, 150.00, @p0)", Today)
        Dim wFrm As FRMDBTI1 = Nothing
        Try
            Dim lMsg = FResponder(Sub() wFrm = CType(FAbrir("TSMDBTI1"), FRMDBTI1))
            ' The row is found by the text of its unit type, not by position.
            Dim wLinha = wFrm.DvwMensalidade.Rows.Cast(Of DataGridViewRow).First(Function(r) FTexto(r.Cells("tp unid").Value, 0) = "6-Acessível 2º motorista")
            Assert.Equal("1-Normal", wLinha.Cells("tabela").Value)
            ' Double-clicking the monthly cell asks for the new value, given here as "175".
            lMsg.AddRange(FResponder(Sub() SEvento(wFrm.DvwMensalidade, "OnCellDoubleClick", New DataGridViewCellEventArgs(wFrm.DvwMensalidade.Columns("mensal").Index, wLinha.Index)), "175"))
            Assert.True(175D = Fdecimal(FEscalar("select PrmValor from TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=6 and PrmHistorico=101")), FJuntar(lMsg))
        Finally
            If wFrm IsNot Nothing Then SFechar(wFrm)
            ' Every company-1, table-1, unit-type-6 row is deleted, whatever its history, so
            ' anything the edit wrote under that key goes too.
            FEscalar("delete TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=6")
        End Try
    End Sub

End Class
