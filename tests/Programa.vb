Imports System.IO
Imports System.Data.SqlClient

''' <summary>
''' Começa depois da verificação de licença do início (README): abre JalviRenSql no substituto do
''' SQL Server e define o que MdiPrincipal_Load define depois dela, para que as telas abram como o
''' menu as abre, para um usuário que já as abriu antes (o .ini de cada tela em wpPastaDocumentos).
''' </summary>
Public Class ProgramaFixture
    Public Shared ReadOnly Banco As String = "JalviRenDemo"
    Public Shared ReadOnly Servidor As String = If(Environment.GetEnvironmentVariable("SOLNOLOR_SQL"), "127.0.0.1,1433")

    Public Sub New()
        FSetDateTimeFormatPtBr()
        JalviRenSql = New SqlServerDb($"{Servidor}·{Banco}·sa·demo···")
        If Not JalviRenSql.Open(False) Then Throw New Exception($"SQL Server stand-in not running on {Servidor}")
        wpPastaDocumentos = Path.Combine(Path.GetTempPath(), "solnolor-testes", Banco)
        Directory.CreateDirectory(wpPastaDocumentos)
        For Each wTipo In GetType(MDIPrincipal).Assembly.GetTypes().Where(Function(t) GetType(Form).IsAssignableFrom(t))
            File.WriteAllText(Path.Combine(wpPastaDocumentos, wTipo.Name & ".ini"), "0,0,0,1000,700,")
        Next
        ' O que MdiPrincipal_Load lê depois de HorarioEVersaoCorretos
        Dim wBancoIniLista = FSqlStringList("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'BANCOS|%'", "")
        For Each wLista In {lBancoIndex, lBancoNumero, lBancoNumeroDv, lBancoAceitaTedPoupanca, lBancoNome, lBanco, lBancoNomeNumero}
            wLista.Clear() : wLista.Add("Selecione")
        Next
        For iAux = 1 To wBancoIniLista.Count - 1
            Dim wBancoIni = wBancoIniLista(iAux).Split("|")
            lBancoIndex.Add(iAux.ToString)
            lBancoNumero.Add(Val(wBancoIni(0)))
            lBancoNumeroDv.Add($"{wBancoIni(0)}-{wBancoIni(1)}")
            lBancoAceitaTedPoupanca.Add(wBancoIni(3))
            lBancoNome.Add(wBancoIni(2))
            lBanco.Add($"{Format(iAux, "00")}-({wBancoIni(0)}) {wBancoIni(2)}")
            lBancoNomeNumero.Add($"{wBancoIni(0)}-{wBancoIni(2)}")
        Next
        aFeriadosFixos = FOcrSelect("FERIADOS").Split(",")
        wpFtpPort = FInteiroDefault(FInteiro(FOcrSelect("FTP port")), 21)
        lEmpresaDados = EPR.FEmpresaTodas()
        Dim wEmpresas = "Selecione"
        For iAux = 1 To lEmpresaDados.Count - 1
            wEmpresas &= $"|{lEmpresaDados(iAux).Empresa}-{lEmpresaDados(iAux).NomeFantasia.Replace(" ", "")}"
        Next
        aEmpresa = wEmpresas.Split("|")
        wpEmpresaDefault = Math.Max(1, FInteiro(FOcrSelect("Empresa Default")))
        wpCidade = lEmpresaDados(1).Cidade
        wpEstado = lEmpresaDados(1).Estado
        wpDdd = FSoAlgarismos(lEmpresaDados(1).Telefone).Substring(0, 2)
        aFormaPagto = FOcrSelect("aFormaPagto").Split(",")
        aCldTributos = FOcrSelect("aCldTributos").Split(",")
        aMtrTipoUnidade = FOcrSelect("aMtrTipoUnidade").Split(",")
        aMtrCombustivel = FOcrSelect("aMtrCombustivel").Split(",")
        aTipoConta = FOcrSelect("aTipoConta").Split(",")
        aTipoContaTxt = FOcrSelect("aTipoContaTxt").Split(",")
        aTipoPix = FOcrSelect("aTipoPix").Split(",")
        aCldSituacao = FOcrSelect("aCldSituacao").Split(",")
        aCldFechamento = FOcrSelect("aCldFechamento").Split(",")
        aCldTipoDePrazo = FOcrSelect("aCldTipoDePrazo").Split(",")
        aDbtSituacao = FOcrSelect("aDbtSituacao").Split(",")
        aDbtTipo = FOcrSelect("aDbtTipo").Split(",")
        aMtrSituacao = FOcrSelect("aMtrSituacao").Split(",")
        taEmpresa = aEmpresa
        taEmpresa(0) = "Todas"
        ' O login do usuário Demo (GERENCIAR em '*') em FRMLOGIN, que MdiPrincipal_Load abre: wpLogin, Master, Gestor e aTarefas
        MDIPrincipal.ATsmMenu = {}
        Dim cLogin As New FRMLOGIN
        cLogin.Show() : cLogin.LoginTxt.Text = "Demo" : cLogin.EntrarBtn.PerformClick()
        ' A janela principal exibida sem o seu Load (o início, com a verificação de licença), para
        ' que as telas abertas pelo menu fiquem visíveis dentro dela.
        Dim cMdi = SolnoLor.My.MyProject.Forms.MDIPrincipal
        Dim lEventos = CType(GetType(System.ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cMdi), System.ComponentModel.EventHandlerList)
        Dim wChave = GetType(Form).GetField("LoadEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        lEventos.RemoveHandler(wChave, lEventos(wChave))
        cMdi.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Abre a tela como o item de menu wTsm a abre (MDIPrincipal.AbrirForm).</summary>
    Public Shared Function FAbrir(wTsm As String) As Form
        Dim cMdi = SolnoLor.My.MyProject.Forms.MDIPrincipal
        Dim wAntes = cMdi.MdiChildren.ToList
        MDIPrincipal.AbrirForm(cMdi, wTsm)
        Application.DoEvents()
        Return cMdi.MdiChildren.Except(wAntes).First()
    End Function

    ''' <summary>Executa wAcao respondendo com wResposta a cada MessageBox/InputBox que ela abrir (wBotao: o botão de mensagem que clica, em vez do padrão; wArquivo: o caminho que digita nos diálogos de arquivo); devolve os textos exibidos.</summary>
    Public Shared Function FResponder(wAcao As Action, Optional wResposta As String = "", Optional wBotao As DialogResult = DialogResult.None, Optional wArquivo As String = Nothing) As List(Of String)
        Dim lTextos As New List(Of String)
        Dim wTimer As New Timer With {.Interval = 200}
        AddHandler wTimer.Tick, Sub()
                                    For Each wForm In Application.OpenForms.Cast(Of Form).ToList
                                        If wForm.Modal Then
                                            If Not FDialogoDeArquivoPronto(wForm) Then Continue For
                                            ' A MessageBox do Mono desenha o texto, que fica no campo msgbox_text.
                                            Dim wCampo = wForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            lTextos.Add(String.Join(" ", wForm.Controls.Cast(Of Control).Select(Function(c) c.Text).Prepend(wCampo?.GetValue(wForm))))
                                            ' Erro não tratado numa tela: "Continuar", como o usuário faria, em vez de encerrar o programa.
                                            If TypeOf wForm Is ThreadExceptionDialog Then wForm.DialogResult = DialogResult.Ignore : Continue For
                                            Dim wTxt As Control = wForm.Controls.OfType(Of TextBox).FirstOrDefault, wTexto = wResposta
                                            ' O diálogo de arquivo do Mono: o nome do arquivo é o seu ComboBox editável.
                                            If wArquivo IsNot Nothing AndAlso wForm.GetType.FullName.EndsWith("CommonDialog+DialogForm") Then wTxt = FControles(wForm).OfType(Of ComboBox).Last(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown) : wTexto = wArquivo
                                            If wTxt IsNot Nothing Then wTxt.Text = wTexto
                                            Dim wBtn As IButtonControl = If(wBotao = DialogResult.None, Nothing, FBotao(wForm, wBotao))
                                            wBtn = If(wBtn, wForm.AcceptButton)
                                            If wBtn IsNot Nothing Then wBtn.PerformClick() Else wForm.Close()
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

    ''' <summary>Falso no primeiro segundo de um diálogo de arquivo do Mono: ele faz as miniaturas das imagens da pasta numa thread que espera a thread da tela segurando o bloqueio que o fechamento do diálogo pede, e respondido logo o diálogo pode travar.</summary>
    Public Shared Function FDialogoDeArquivoPronto(wForm As Form) As Boolean
        If Not wForm.GetType.FullName.EndsWith("CommonDialog+DialogForm") Then Return True
        If Not dDialogosAbertos.ContainsKey(wForm) Then dDialogosAbertos(wForm) = Now
        If Now - dDialogosAbertos(wForm) < TimeSpan.FromSeconds(1) Then Return False
        dDialogosAbertos.Remove(wForm)
        Return True
    End Function
    Private Shared ReadOnly dDialogosAbertos As New Dictionary(Of Form, Date)

    ''' <summary>O botão wBotao da mensagem: pelo seu DialogResult, ou pelo texto, que no Mono é o nome do resultado ("Yes", "No", "Cancel"...) e o botão não tem DialogResult.</summary>
    Public Shared Function FBotao(wForm As Form, wBotao As DialogResult) As Button
        Return wForm.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = wBotao OrElse b.Text = wBotao.ToString)
    End Function

    ''' <summary>O clique no controle, como Click o dispara (as telas abertas pelo menu ficam ocultas com o MDIPrincipal, e PerformClick não age nelas; age também com o botão desabilitado).</summary>
    Public Shared Sub SClicar(wControle As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wControle, {EventArgs.Empty})
    End Sub

    ''' <summary>Grava a configuração DIVERSOS wChave de TB_OCR (Nothing ou "" apaga) e devolve a anterior, para restaurá-la.</summary>
    Public Shared Function Configurar(wChave As String, wValor As String) As String
        Dim wAntes = FOcrSelect(wChave)
        FEscalar("delete TB_OCR where OcrTabela='DIVERSOS' and OcrChave=@p0", wChave)
        If wValor IsNot Nothing AndAlso wValor <> "" Then FOcrInsert(wChave, wValor)
        Return wAntes
    End Function

    ''' <summary>Espera até 15 s que wTeste seja verdadeiro, tratando as mensagens (os substitutos gravam depois).</summary>
    Public Shared Function FEsperar(wTeste As Func(Of Boolean)) As Boolean
        For iAux = 1 To 75
            If wTeste() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(200)
        Next
        Return wTeste()
    End Function

    ''' <summary>Fecha a tela depois de ocultá-la (fechada visível, o Mono ainda lhe entrega eventos que falham e encerram a aplicação).</summary>
    Public Shared Sub SFechar(wFrm As Form)
        If wFrm.IsDisposed Then Return
        wFrm.Hide() : Application.DoEvents()
        wFrm.Close() : Application.DoEvents()
    End Sub

    Public Shared Function FControles(wPai As Control) As IEnumerable(Of Control)
        Return wPai.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(FControles(c)))
    End Function

    Public Shared Function FEscalar(wSql As String, ParamArray aParametros As Object()) As Object
        Using wCmd As New SqlCommand(wSql, JalviRenSql.Connection)
            For iPar = 0 To aParametros.Length - 1
                wCmd.Parameters.AddWithValue($"@p{iPar}", aParametros(iPar))
            Next
            Return wCmd.ExecuteScalar()
        End Using
    End Function
End Class

<CollectionDefinition("Programa")>
Public Class ProgramaCollection
    Implements ICollectionFixture(Of ProgramaFixture)
End Class
