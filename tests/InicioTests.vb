''' <summary>O início do programa: conexão, configurações, login e menus (README).</summary>
<Collection("Programa")>
Public Class InicioTests

    <Fact>
    Public Sub SqlServerDbAbreOBancoDoUltimoCampoDasConfiguracoes()
        ' MdiPrincipal_Load acrescenta "···" & wOutroDataBase: o último campo troca o banco.
        Dim cSql As New SqlServerDb($"{ProgramaFixture.Servidor}·Outro·sa·demo···{ProgramaFixture.Banco}")
        ' Connection.Database must report the last field, the test database, and not the second
        ' field "Outro".
        Assert.True(cSql.Open(False))
        Assert.Equal(ProgramaFixture.Banco, cSql.Connection.Database)
        cSql.Connection.Close()
        ' Nothing listens on port 1, so Open(False) must report failure by returning False instead
        ' of throwing.
        Assert.False(New SqlServerDb("127.0.0.1,1·X·sa·demo···").Open(False))
    End Sub

    <Fact>
    Public Sub FSqlIntegerListLeNaConexaoRecebida()
        ' As linhas BANCOS de TB_OCR estão só no banco JalviRen, não no da empresa (JalviRenSql).
        Dim cSql As New SqlServerDb($"{ProgramaFixture.Servidor}·JalviRen·sa·demo···")
        Assert.True(cSql.Open(False))
        ' The expected count uses a three-part table name. The actual query uses none, so the two
        ' are equal only if FSqlIntegerList runs on the connection passed in.
        Assert.Equal(FTexto(FSqlExecuteScalar("select count(1) from JalviRen.dbo.TB_OCR where OcrChave like 'BANCOS|%'"), 0),
                     FSqlIntegerList("select count(1) as N from TB_OCR where OcrChave like 'BANCOS|%'", cSql.Connection, "N"))
        cSql.Connection.Close()
    End Sub

    <Fact>
    Public Sub FOcrSelectLeAOcorrenciaMaisRecente()
        ' Two rows share the key and differ only in date. FOcrSelect must return the one with the
        ' later date, "nova".
        ProgramaFixture.FEscalar("insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrOcorrencia) values ('DIVERSOS', 'TesteInicio', '2020-01-01', 'antiga'), ('DIVERSOS', 'TesteInicio', '2021-01-01', 'nova')")
        Assert.Equal("nova", FOcrSelect("TesteInicio"))
        ' A key with no row gives an empty string, not Nothing.
        Assert.Equal("", FOcrSelect("TesteInicio-inexistente"))
        Assert.NotEqual("", FOcrSelect("DIVERSOS", "BANCOS|001", "JalviRen"))
    End Sub

    <Fact>
    Public Sub AbrirFormAbreATelaDoItemDeMenuComOTag()
        ' The text after "_" in the menu key becomes the form's Tag. "TSMPFJI1_4" gives "4", and a
        ' key without a suffix gives "".
        Dim wTela = ProgramaFixture.FAbrir("TSMPFJI1_4")
        Assert.IsType(Of FRMPFJI1)(wTela)
        Assert.Equal("4", wTela.Tag)
        wTela.Close()
        wTela = ProgramaFixture.FAbrir("TSMHTRI1")
        Assert.IsType(Of FRMHTRI1)(wTela)
        Assert.Equal("", wTela.Tag)
        wTela.Close()
    End Sub

    <Fact>
    Public Sub LoginExibeSoOsMenusDoUsuario()
        Dim cMdi = SolnoLor.My.MyProject.Forms.MDIPrincipal
        ' ATsmMenu is replaced with exactly five items, so the expected Available array below
        ' lines up with them one to one.
        MDIPrincipal.ATsmMenu = {cMdi.CadastrosTsm, cMdi.RdsTsm, cMdi.ClientesTsm, cMdi.FaturamentoTsm, cMdi.SuporteTsm}
        ' Caixa is granted only ClientesTsm. SuporteTsm, the fifth item, is still expected to be
        ' available, so it does not depend on TB_PMS.
        ProgramaFixture.FEscalar("delete TB_PMS where PmsLogin='Caixa' insert TB_PMS (PmsLogin, PmsTarefa, PmsDepto) values ('Caixa', 'ClientesTsm', 'FIN')")
        Try
            Dim cLogin As New FRMLOGIN
            cLogin.Show()
            cLogin.LoginTxt.Text = "Caixa"
            cLogin.EntrarBtn.PerformClick()
            Assert.Equal("Caixa", wpLogin)
            Assert.False(Master)
            Assert.Equal({False, False, True, False, True}, MDIPrincipal.ATsmMenu.Select(Function(m) m.Available).ToArray)
        Finally
            ' Restores the global login state that the other tests of the collection run under.
            wpLogin = "Demo" : Master = True : Gestor = True
        End Try
    End Sub
End Class
