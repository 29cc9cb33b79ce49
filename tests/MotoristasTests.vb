''' <summary>Menu Motoristas (T05): the drivers' screens, opened as the menu opens them.</summary>
<Collection("Programa")>
Public Class MotoristasTests
    Implements IClassFixture(Of TelaMotoristas)

    ''' <summary>
    ''' As ProgramaFixture.FResponder, also reading the text of Mono's MessageBox (drawn, not a
    ''' control), typing wResposta as the file name of a file dialog, and answering Yes where the
    ''' box offers it and wSim is set.
    ''' </summary>
    Private Shared Function FResponder(wAcao As Action, Optional wResposta As String = "", Optional wSim As Boolean = False) As List(Of String)
        Dim lTextos As New List(Of String)
        Dim wTimer As New Timer With {.Interval = 150}
        AddHandler wTimer.Tick, Sub()
                                    For Each wForm In Application.OpenForms.Cast(Of Form).ToList.Where(Function(f) f.Modal)
                                        Dim wCampo = wForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        lTextos.Add(If(wCampo Is Nothing, "", CStr(wCampo.GetValue(wForm)) & " ") & String.Join(" ", wForm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                        Dim wTxt = wForm.Controls.OfType(Of TextBox).FirstOrDefault
                                        If wTxt IsNot Nothing Then wTxt.Text = wResposta
                                        If wForm.GetType.FullName.EndsWith("CommonDialog+DialogForm") Then
                                            FControles(wForm).Where(Function(c) c.GetType Is GetType(ComboBox)).Cast(Of ComboBox).Last(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = wResposta
                                        End If
                                        Dim wSimBtn = FControles(wForm).OfType(Of Button).FirstOrDefault(Function(c) c.DialogResult = DialogResult.Yes)
                                        If wSim And wSimBtn IsNot Nothing Then
                                            wSimBtn.PerformClick()
                                        ElseIf wForm.AcceptButton IsNot Nothing Then
                                            wForm.AcceptButton.PerformClick()
                                        Else
                                            wForm.Close()
                                        End If
                                    Next
                                End Sub
        wTimer.Start()
        Try
            wAcao()
        Finally
            wTimer.Stop()
        End Try
        Return lTextos
    End Function

    Private Shared Function FControles(wPai As Control) As IEnumerable(Of Control)
        Return wPai.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(FControles(c)))
    End Function

    Private Shared Sub Configurar(wChave As String, wValor As String)
        ProgramaFixture.FEscalar("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wChave)
        If wValor IsNot Nothing Then FOcrInsert(wChave, wValor)
    End Sub

    ''' <summary>Profile 90 (company 1, type 1 for prefixes 9000-9999) and the driver of prefix wPrefixo, active.</summary>
    Private Shared Function FNovoMotorista(wPrefixo As Integer) As Integer
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_PFI where PfiPerfil=90) insert TB_PFI (PfiPerfil, PfiInvestidor, PfiEmpresa, PfiNome, PfiPrefixos, PfiSequencia, PfiSituacao, PfiTiposUnidade) values (90, 0, 1, 'Perfil teste', '9000-9999', 90, 1, '1')")
        ProgramaFixture.FEscalar("delete TB_MTR where MtrPrefixo=@p0", wPrefixo)
        Return FInteiro(ProgramaFixture.FEscalar("insert TB_MTR (MtrPrefixo, MtrEmpresa, MtrTipoUnidade, MtrPerfil, MtrNome, MtrPessoa, MtrCpfCnpj, MtrSituacao, MtrAdmissao, MtrEmail, MtrCelDdd, MtrCelNumero," &
                                                 " MtrEndereco, MtrNumero, MtrBairro, MtrCidade, MtrEstado, MtrCep, MtrBanco, MtrPeriodoMensalidade, MtrTabelaMensalidade, MtrVenctoMensalidade, MtrSexo, MtrNascimento, MtrRgInscr)" &
                                                 " values (@p0, 1, 1, 90, 'Motorista ' + ltrim(str(@p0)), 1, 52998224725, 1, '2024-01-02', 'motorista@exemplo.example', 11, 999998888," &
                                                 " 'Rua A', 10, 'Centro', 'São Paulo', 'SP', '01001-000', 0, 1, 1, 10, 1, '1980-05-06', '12.345.678-9') select scope_identity()", wPrefixo))
    End Function

    ''' <summary>
    ''' FRMMTRI3 opened once from its menu for the whole class and cleared (Inicializar) for each
    ''' test: Mono fails to show it a second time as an MDI child. Closed by the class fixture.
    ''' </summary>
    Public Class TelaMotoristas
        Implements IDisposable
        Public Shared cFrm As FRMMTRI3
        Public Sub Dispose() Implements IDisposable.Dispose
            If cFrm IsNot Nothing AndAlso Not cFrm.IsDisposed Then cFrm.Close()
            cFrm = Nothing
        End Sub
    End Class

    Private Shared Function FAbrirMotorista(wPrefixo As Integer, ByRef lMsg As List(Of String)) As FRMMTRI3
        lMsg = FResponder(Sub()
                              If TelaMotoristas.cFrm Is Nothing OrElse TelaMotoristas.cFrm.IsDisposed Then
                                  TelaMotoristas.cFrm = CType(ProgramaFixture.FAbrir("TSMMTRI3"), FRMMTRI3)
                              Else
                                  GetType(FRMMTRI3).GetMethod("Inicializar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(TelaMotoristas.cFrm, Nothing)
                              End If
                              If wPrefixo = 0 Then Exit Sub
                              TelaMotoristas.cFrm.PrefixoTxt.Text = wPrefixo.ToString
                              TelaMotoristas.cFrm.PesquisarBtn.PerformClick()
                          End Sub)
        Return TelaMotoristas.cFrm
    End Function


    ''' <summary>A company account for drivers' slips (CtaMensalidade), which FRMDBTI1 and FRMCDBI1 need to open.</summary>
    Private Shared Sub SContaMensalidade()
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_CTA where CtaConta=91) insert TB_CTA (CtaConta, CtaEmpresa, CtaMensalidade, CtaNome, CtaBcoCodigo, CtaAgencia, CtaAgenciaDC, CtaBcoConta, CtaBcoContaDC, CtaCarteira, CtaCobranca, CtaSituacao, CtaCedenteNome, CtaCedentePessoa, CtaCedenteCpfCnpj) values (91, 1, 1, 'Mensalidades teste', 341, 1234, '0', 12345, '6', 109, 1, 1, 'Coop Demo', 2, 11222333000181)")
    End Sub

    <Fact>
    Public Sub FRMHTRI1_GravaEAlteraUmHistorico()
        ProgramaFixture.FEscalar("delete TB_HTR where HtrHistorico=9301")
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMHTRI1"), FRMHTRI1)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.NovoBtn.PerformClick()
                                      wFrm.HistoricoTxt.Text = "9301" : wFrm.NomeTxt.Text = "Taxa teste" : wFrm.TipoTxt.Text = "d" : wFrm.GrupoTxt.Text = "a"
                                      wFrm.GravarBtn.PerformClick()
                                      wFrm.NomeTxt.Text = "Taxa teste alterada"
                                      wFrm.GravarBtn.PerformClick()
                                  End Sub)
            Assert.True("Taxa teste alterada|D|A" = FTexto(ProgramaFixture.FEscalar("select HtrNome+'|'+HtrTipo+'|'+HtrGrupo from TB_HTR where HtrHistorico=9301"), 0), String.Join(" / ", lMsg))
            Assert.Contains(wFrm.Dvw.Rows.Cast(Of DataGridViewRow), Function(r) FInteiro(r.Cells("histórico").Value) = 9301)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDMCI1_GravaODescontoDoContrato()
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_CLD where CldContrato=93001) insert TB_CLD (CldContrato, CldNome, CldSituacao) values (93001, 'Cliente desconto', 1)")
        ProgramaFixture.FEscalar("delete TB_DMC where DmcContrato=93001")
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMDMCI1"), FRMDMCI1)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.ContratoTxt.Text = "93001" : wFrm.PrestadorTxt.Text = "0"
                                      wFrm.PesquisarBtn.PerformClick()
                                      wFrm.DescVoucherTxt.Text = "5,5" : wFrm.TxCorridaCliTxt.Text = "2"
                                      wFrm.GravarBtn.PerformClick()
                                  End Sub)
            Assert.Equal("Cliente desconto", wFrm.ClienteTxt.Text)
            Assert.True(5.5D = Fdecimal(ProgramaFixture.FEscalar("select DmcDescVoucher from TB_DMC where DmcContrato=93001 and DmcPrestador=0")), String.Join(" / ", lMsg))
            Assert.Equal(1, wFrm.Dvw.RowCount)
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMMTRI2_GravaOsDadosBancariosDoArquivo()
        Dim wMatricula = FNovoMotorista(9021)
        Dim wArquivo = IO.Path.Combine(IO.Path.GetTempPath(), "contas-motoristas-teste.txt")
        IO.File.WriteAllText(wArquivo, $"{wMatricula}|9021|Motorista 9021|Comum|52998224725|341|1234|C|12345-1|F|52998224725|Motorista 9021{vbCrLf}1|2|x{vbCrLf}")
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMMTRI2"), FRMMTRI2)
        Try
            Dim lMsg = FResponder(Sub() wFrm.ArquivoBtn.PerformClick(), wArquivo)
            Assert.True(wFrm.GravarBtn.Enabled, wFrm.ArquivoTxt.Text & String.Join(" / ", lMsg) & String.Join(";", wFrm.Dvw.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("erros").Value)))
            lMsg = FResponder(Sub() wFrm.GravarBtn.PerformClick())
            Assert.True("341|1234|12345-1|1" = FTexto(ProgramaFixture.FEscalar("select concat(MtrBanco,'|',MtrAgencia,'|',MtrConta,'-',MtrContaDv,'|',MtrTipoConta) from TB_MTR where MtrMatricula=@p0", wMatricula), 0), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMBLTI2_ReservaEImprimeVouchers()
        Dim wMatricula = FNovoMotorista(9031)
        Configurar("Voucher motorista padrão EPSON", "Voucher [Boleto] prefixo [Prefixo][L]")
        Dim wImpressora = IO.Path.Combine(If(Environment.GetEnvironmentVariable("SOLNOLOR_OUT"), "/tmp/solnolor-out"), "printer", "lpt2.prn")
        If IO.File.Exists(wImpressora) Then IO.File.Delete(wImpressora)
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMBLTI2"), FRMBLTI2)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.MtrPrefixoTxt.Text = "9031"
                                      wFrm.PesquisarBtn.PerformClick()
                                      wFrm.BltQtBoletosTxt.Text = "10"
                                      wFrm.NovaSequenciaBtn.PerformClick()
                                  End Sub)
            Dim wInicial = FInteiro(ProgramaFixture.FEscalar("select max(BltBoletoInicial) from TB_BLT where BltMatricula=@p0", wMatricula))
            Assert.True(wInicial > 0, String.Join(" / ", lMsg))
            Assert.Equal(wInicial.ToString, wFrm.BltBoletoInicialTxt.Text)
            lMsg = FResponder(Sub()
                                  wFrm.BltBoletoFinalTxt.Text = (wInicial + 1).ToString
                                  wFrm.ImprimirBtn.PerformClick()
                              End Sub)
            For i = 1 To 50
                If IO.File.Exists(wImpressora) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(IO.File.Exists(wImpressora), String.Join(" / ", lMsg))
            Assert.Contains($"Voucher {wInicial.ToString.PadLeft(5, "0"c)}-{FDcModulo11(CStr(wInicial))} prefixo 9031", IO.File.ReadAllText(wImpressora))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMCDBI1_LancaUmDebitoRecorrente()
        SContaMensalidade()
        Dim wMatricula = FNovoMotorista(9041)
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=9341) insert TB_HTR (HtrHistorico, HtrNome, HtrTipo, HtrGrupo) values (9341, 'Seguro teste', 'D', 'M')")
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMCDBI1"), FRMCDBI1)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.PrefixoTxt.Text = "9041"
                                      wFrm.PrefixoTxt.Focus()
                                      wFrm.PesquisarBtn.PerformClick()
                                      wFrm.DvwMtr.Rows(0).Selected = True
                                      wFrm.HistoricoTxt.Text = "9341" : wFrm.ValorTxt.Text = "25,00" : wFrm.DescricaoTxt.Text = "Seguro teste"
                                      wFrm.GravarLancamentosBtn.PerformClick()
                                  End Sub)
            Assert.True(25D = Fdecimal(ProgramaFixture.FEscalar("select CdbValor from TB_CDB where CdbMatricula=@p0 and CdbHistorico=9341", wMatricula)), wFrm.StatusTxt.Text & String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    ''' <summary>An open slip wNumero of the driver, due in 10 days: the fee (101) of 100,00 and the line 9341 of 25,00.</summary>
    Private Shared Sub SNovoBoleto(wMatricula As Integer, wPrefixo As Integer, wNumero As Integer)
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=9341) insert TB_HTR (HtrHistorico, HtrNome, HtrTipo, HtrGrupo) values (9341, 'Seguro teste', 'D', 'M')")
        For Each wTabela In {"TB_DDB where DdbNumero", "TB_DBT where DbtDocumento", "TB_FTM where FtmNumero"}
            ProgramaFixture.FEscalar($"delete {wTabela}=@p0", wNumero)
        Next
        ProgramaFixture.FEscalar("insert TB_FTM (FtmNumero, FtmEmpresa, FtmMatricula, FtmPrefixo, FtmSituacao, FtmTipoUnidade, FtmVrDebito, FtmVrReceber, FtmDescPagtoEmDia, FtmVenctoMensalidade) values (@p0, 1, @p1, @p2, 1, 1, 125.00, 125.00, 0, 10)", wNumero, wMatricula, wPrefixo)
        ProgramaFixture.FEscalar("insert TB_DBT (DbtEmpresa, DbtTipo, DbtDocumento, DbtConta, DbtSituacao, DbtVencimento, DbtVrDebito, DbtNumRemessa) values (1, 2, @p0, 91, 1, dateadd(day, 10, convert(date, sysdatetime())), 125.00, 1)", wNumero)
        ProgramaFixture.FEscalar("insert TB_DDB (DdbNumero, DdbHistorico, DdbDescricao, DdbValor, DdbMatricula, DdbMesCompetencia, DdbAnoCompetencia) values (@p0, 101, 'Mensalidade', 100.00, @p1, month(sysdatetime()), year(sysdatetime()))", wNumero, wMatricula)
        ProgramaFixture.FEscalar("insert TB_DDB (DdbNumero, DdbHistorico, DdbDescricao, DdbValor, DdbMatricula) values (@p0, 9341, 'Seguro teste', 25.00, @p1)", wNumero, wMatricula)
    End Sub

    <Fact>
    Public Sub FRMMTRI3_ExcluiUmDebitoDoBoleto()
        Dim wMatricula = FNovoMotorista(9051)
        SNovoBoleto(wMatricula, 9051, 9105101)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(9051, lMsg)
        Assert.Equal(1, wFrm.DvwBoletos.RowCount)
        wFrm.DvwBoletos.CurrentCell = wFrm.DvwBoletos("boleto", 0)
        Assert.Equal(2, wFrm.DvwLancamentos.RowCount)
        wFrm.DvwLancamentos.CurrentCell = wFrm.DvwLancamentos("descrição", wFrm.DvwLancamentos.Rows.Cast(Of DataGridViewRow).First(Function(r) FInteiro(r.Cells("histórico").Value) = 9341).Index)
        lMsg = FResponder(Sub() wFrm.ExcluirDebitoBtn.PerformClick(), "", True)
        Assert.True(0 = FInteiro(ProgramaFixture.FEscalar("select count(1) from TB_DDB where DdbNumero=9105101 and DdbHistorico=9341")), String.Join(" / ", lMsg))
        Assert.Equal(100D, Fdecimal(ProgramaFixture.FEscalar("select DbtVrDebito from TB_DBT where DbtDocumento=9105101")))
        Assert.Equal(100D, Fdecimal(ProgramaFixture.FEscalar("select FtmVrDebito from TB_FTM where FtmNumero=9105101")))
    End Sub

    <Fact>
    Public Sub FRMMTRI3_AlteraOVencimentoDoBoleto()
        Dim wMatricula = FNovoMotorista(9061)
        SNovoBoleto(wMatricula, 9061, 9106101)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(9061, lMsg)
        Dim wNovo = Today.AddDays(20)
        wFrm.DvwBoletos.CurrentCell = wFrm.DvwBoletos("boleto", 0)
        lMsg = FResponder(Sub() wFrm.AlterarVencimentoBtn.PerformClick(), wNovo.ToString("dd/MM/yyyy"), True)
        Assert.True(wNovo = CDate(ProgramaFixture.FEscalar("select DbtVencimento from TB_DBT where DbtDocumento=9106101")), String.Join(" / ", lMsg))
        Assert.True(FBoolean(ProgramaFixture.FEscalar("select DbtAlterado from TB_DBT where DbtDocumento=9106101")))
        Assert.DoesNotContain(lMsg, Function(m) m.Contains("ERRO"))
    End Sub

    <Fact>
    Public Sub FRMMTRI3_DesligaEReativaOMotorista()
        Dim wMatricula = FNovoMotorista(9071)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(9071, lMsg)
        lMsg = FResponder(Sub() wFrm.DesligarBtn.PerformClick(), "", True)
        Assert.True(3 = FInteiro(ProgramaFixture.FEscalar("select MtrSituacao from TB_MTR where MtrMatricula=@p0", wMatricula)), String.Join(" / ", lMsg))
        Assert.True(wFrm.ReativarBtn.Visible And wFrm.ReativarBtn.Enabled)
        lMsg = FResponder(Sub() wFrm.ReativarBtn.PerformClick(), "", True)
        Assert.True(1 = FInteiro(ProgramaFixture.FEscalar("select MtrSituacao from TB_MTR where MtrMatricula=@p0 and MtrDesligamento is null", wMatricula)), String.Join(" / ", lMsg))
    End Sub

    <Fact>
    Public Sub FRMMTRI3_LiberaOPrefixoDoDesligado()
        Dim wMatricula = FNovoMotorista(9091)
        ProgramaFixture.FEscalar("update TB_MTR set MtrSituacao=3, MtrDesligamento='2024-02-01' where MtrMatricula=@p0", wMatricula)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(9091, lMsg)
        lMsg = FResponder(Sub() wFrm.LiberarPrefixoBtn.PerformClick(), "", True)
        Assert.True("|9091" = FTexto(ProgramaFixture.FEscalar("select concat(MtrPrefixo,'|',MtrExPrefixo) from TB_MTR where MtrMatricula=@p0", wMatricula), 0), String.Join(" / ", lMsg))
    End Sub

    <Fact>
    Public Sub FRMMTRI3_SaldosDosMotoristas()
        Dim wMatricula = FNovoMotorista(9081)
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_HTR where HtrHistorico=9381) insert TB_HTR (HtrHistorico, HtrNome, HtrTipo, HtrGrupo) values (9381, 'Crédito teste', 'C', 'F')")
        ProgramaFixture.FEscalar("delete TB_LDP where LdpMatricula=@p0", wMatricula)
        ProgramaFixture.FEscalar("insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpSituacao, LdpEmpresa, LdpMatricula) values (0, sysdatetime(), 42.50, 9381, 2, 1, @p0)", wMatricula)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(0, lMsg)
        wFrm.Tbc.SelectedIndex = 4
        lMsg = FResponder(Sub() wFrm.SaldosBtn.PerformClick())
        Dim wLinha = wFrm.DvwSaldos.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) FInteiro(r.Cells("matrícula").Value) = wMatricula)
        Assert.True(wLinha IsNot Nothing, String.Join(" / ", lMsg))
        Assert.Equal(42.5D, Fdecimal(wLinha.Cells("saldo").Value))
    End Sub

    ''' <summary>Minimal slip templates of 3 slips a page (JalviRen.dbo.TB_OCR HTML), as the test's data.</summary>
    Private Shared Sub SModelosBoleto()
        For Each wParte In {"header", "body", "e-mail"}
        ProgramaFixture.FEscalar("delete JalviRen.dbo.TB_OCR where OcrTabela='HTML' and OcrChave=@p0", $"Boleto 3 por página v001/{wParte}")
        ProgramaFixture.FEscalar("insert JalviRen.dbo.TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('HTML', @p0, sysdatetime(), 'teste', @p1)", $"Boleto 3 por página v001/{wParte}", If(wParte = "body", "<p>[Pagador] [NossoNumero] [Valor]</p>", $"<html>{wParte}"))
        Next
    End Sub

    <Fact>
    Public Sub FRMDBTC4_MarcaOInadimplente()
        Dim wMatricula = FNovoMotorista(9111)
        SNovoBoleto(wMatricula, 9111, 9111101)
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC4"), FRMDBTC4)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.DataAtePkr.Value = Today
                                      wFrm.PrefixosTxt.Text = "9111"
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            Assert.True(wFrm.Dvw.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) FTexto(c.Value, 0) = "I 9111")), String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTC1_PesquisaEImprimeOBoleto()
        SContaMensalidade() : SModelosBoleto()
        Dim wMatricula = FNovoMotorista(9121)
        SNovoBoleto(wMatricula, 9121, 9112101)
        Dim wArquivo = IO.Path.Combine(wpPastaDocumentos, "Boletos.html")
        If IO.File.Exists(wArquivo) Then IO.File.Delete(wArquivo)
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMDBTC1"), FRMDBTC1)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.PrefixosTxt.Text = "9121"
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            Assert.True(wFrm.DvwBoletos.RowCount = 1, String.Join(" / ", lMsg))
            lMsg = FResponder(Sub() wFrm.ImprimirBtn.PerformClick())
            Assert.True(IO.File.Exists(wArquivo), String.Join(" / ", lMsg))
            Assert.Contains("09112101", IO.File.ReadAllText(wArquivo))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTE1_EnviaOsBoletosPorEmail()
        SContaMensalidade() : SModelosBoleto()
        Dim wMatricula = FNovoMotorista(9131)
        SNovoBoleto(wMatricula, 9131, 9113101)
        Dim wCaixa = IO.Path.Combine(If(Environment.GetEnvironmentVariable("SOLNOLOR_OUT"), "/tmp/solnolor-out"), "mail", "new")
        Dim wAntes = If(IO.Directory.Exists(wCaixa), IO.Directory.GetFiles(wCaixa).Length, 0)
        Dim wFrm = CType(ProgramaFixture.FAbrir("TSMDBTE1"), FRMDBTE1)
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm.VencimentoDePkr.Value = Today : wFrm.VencimentoAtePkr.Value = Today.AddDays(30)
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            Dim wLinha = wFrm.DvwResumo.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) FTexto(c.Value, 0) = "9131"))
            Assert.True(wLinha IsNot Nothing, String.Join(" / ", lMsg))
            wFrm.DvwResumo.ClearSelection() : wLinha.Selected = True
            lMsg = FResponder(Sub() wFrm.EnviarBtn.PerformClick(), "", True)
            Assert.True(IO.Directory.GetFiles(wCaixa).Length > wAntes, String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMDBTI1_PesquisaOsMotoristasAGerar()
        SContaMensalidade()
        FNovoMotorista(9141)
        ProgramaFixture.FEscalar("if not exists (select 1 from TB_PRM where PrmEmpresa=1 and PrmTabela=1 and PrmTipoUnidade=1 and PrmHistorico=101) insert TB_PRM (PrmEmpresa, PrmTabela, PrmTipoUnidade, PrmHistorico, PrmValor) values (1, 1, 1, 101, 100.00)")
        Dim wFrm As FRMDBTI1 = Nothing
        Try
            Dim lMsg = FResponder(Sub()
                                      wFrm = CType(ProgramaFixture.FAbrir("TSMDBTI1"), FRMDBTI1)
                                      wFrm.PrefixosTxt.Text = "9141"
                                      wFrm.PesquisarBtn.PerformClick()
                                  End Sub)
            Assert.Contains(lMsg, Function(m) m.Contains("Indique o mês/ano de competência"))
            lMsg = FResponder(Sub()
                                  GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wFrm.CompetenciaLbl, {EventArgs.Empty})
                                  wFrm.PesquisarBtn.PerformClick()
                              End Sub)
            Assert.True(wFrm.StatusTxt.Text = "Motoristas encontrados: 1 / Gerar: 1", wFrm.StatusTxt.Text & String.Join(" / ", lMsg))
        Finally
            wFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FRMMTRI3_PesquisaEGravaOMotorista()
        Dim wMatricula = FNovoMotorista(9001)
        Dim lMsg As List(Of String) = Nothing
        Dim wFrm = FAbrirMotorista(9001, lMsg)
        Assert.True("Motorista 9001" = wFrm.NomeTxt.Text, String.Join(" / ", lMsg))
        lMsg = FResponder(Sub()
                                              wFrm.NomeTxt.Text = "Motorista Alterado" : wFrm.TipoPixCbx.SelectedIndex = 0
                                              wFrm.GravarBtn.PerformClick()
                                          End Sub, "")
        Assert.True("Motorista Alterado" = FTexto(ProgramaFixture.FEscalar("select MtrNome from TB_MTR where MtrMatricula=@p0", wMatricula), 0), String.Join(" / ", lMsg))
    End Sub
End Class
