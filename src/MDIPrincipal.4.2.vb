' Startup sequence for the main MDI window, run once from the Load event, that fills shared
' module-level state before the login form is shown. The order matters: an expiry check, remote
' settings and the choice of environment come first; then the database connection is opened, and
' version, environment and write-access checks run; last, lookup tables (printers, banks,
' companies, option lists) are read from the OCR table. Most later steps depend on the open
' connection in JalviRenSql, so they cannot move above it. Any failed check ends the process with
' End, and any unexpected exception is shown in a message box and also ends it.
Imports System.IO
Imports System.Text

Partial Public Class MDIPrincipal
    Inherits Form

    ''' <summary>
    ''' Evento no momento do carregamento do Form MDIPrincipal
    ''' </summary>
    Private Sub MdiPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim wBase As String
        Dim wBases As String = ""
        Dim wOpc As String
        Dim wNum As Long
        Dim wRecent As Boolean = False
        Dim wPastaRecent As String = ""
        ' The master-machine flag comes from whether the Windows user name is in a fixed list. It
        ' later permits the ",l" local-server shortcut and lets that user continue past a
        ' database-specific version warning.
        ComputadorMaster = {"JalviRen01\fsouza", "SAMSUNG\fsouza"}.Contains(My.User.Name)
        If ComputadorMaster Then
            FMsg("TB_DFJ (imagens QR-codes boletos bancários / precisa criar índica para evitar que LOCAWEB CLASSIFIQUE COMO REPOSITÓRIO", MessageBoxIcon.Exclamation)
            FMsg("Atenção: para iniciar o uso do PIX no Bradesco é necessário UPDATE TB_CTA set CtaComPgtoEletronico=1 nas contas", MessageBoxIcon.Exclamation)
        End If
        Try
            ' Arrays of menu strip items kept in shared fields so that other code can enable or
            ' hide them as a group.
            ATsmMenu = {CadastrosTsm, RdsTsm, ClientesTsm, ContasReceberTsm_A, QrusTsm, MotoristasTsm, FaturamentoTsm, FinanceiroTsm, ContasPagarTsm, ContasReceberTsm, RepasseTsm, DiversosTsm, ContabilidadeTsm, ComprasTsm, UsuariosTsm, SuporteTsm}
            aTSM = {TSMBLTI1, TSMBLTI2, TSMCDBI1, TSMCLDI1, TSMCRFC1, TSMCRFC2, TSMCRFC3, TSMCRFC4, TSMCRFC5, TSMCRFI1, TSMCRFI2, TSMCRFI4, TSMCRFI5, TSMCRFI6, TSMCRFI7, TSMCRFI8, TSMCRFL1, TSMCRFT1, TSMCTBC1, TSMDBTB1, TSMDBTB2, TSMDBTC1, TSMDBTC2, TSMDBTC3, TSMDBTC4, TSMDBTE1, TSMDBTI1, TSMDBTR1, TSMDMCI1, TSMDMRM1, TSMDPTC1, TSMDPTI1, TSMDPTI3, TSMFTRC1, TSMFTRC2, TSMFTRR1, TSMFTRV1, TSMGRPI1, TSMHTRI1, TSMLDPC1, TSMLDPI1, TSMLDPI4, TSMLDPP1, TSMLDPP2, TSMLDPP3, TSMMTRI2, TSMMTRI3, TSMNFEC1, TSMNFEG1, TSMNFEG2, TSMPFJI1, TSMPFJI2, TSMPGPI1, TSMPGPI2, TSMPGPI3, TSMUSRI1, TSMWEML1, TSMWENC1, TSMCRFL1_A, TSMDBTC2_B, TSMDMRM1_09, TSMDMRM1_11, TSMDBTC3_B, TSMLDPI1_2, TSMPFJI1_4, TSMPFJI1_5}
            aVersaoInfo = wVersao.Split("|")
            If aVersaoInfo.Count >= 4 Then
                ' The expiry date is the fourth pipe field when there are exactly four fields,
                ' otherwise the fifth. For example, "a|b|c|31/12/2030" reads index 3. An
                ' unparsable or past date ends the program.
                iVersaoInfo = If(aVersaoInfo.Count = 4, 3, 4)
                If Not DateTime.TryParse(aVersaoInfo(iVersaoInfo), wExpiracao) Or wExpiracao < Now Then
                    FMsg("JalviRen (V1) - versão expirada", MessageBoxIcon.Exclamation)
                    End
                End If
            End If
            wUserProfile = My.Application.GetEnvironmentVariable("UserProfile")
            ' A temporary Windows profile is refused, because the ini files and recent folder are
            ' kept under the profile path.
            If wUserProfile.ToLower.Contains("temp.") Then
                FMsg(String.Format("O usuário logado no windows não pode ser temporário:{0}{1}{2}", vbCrLf, vbCrLf, wUserProfile), MessageBoxIcon.Exclamation)
                End
            End If
            'LocaWeb
            LocaWebSettings = FOlaMundoLoad("https://www.jalviren.example/olamundo")
            ' If the remote settings cannot be read, the user may type them in by hand. An empty
            ' answer ends the program.
            If LocaWebSettings = "" Then
                FMsg("Não foi possível acessar o servidor na WEB", MessageBoxIcon.Exclamation)
                LocaWebSettings = InputBox("Settings:", "JalviRen")
                If LocaWebSettings = "" Then
                    End
                End If
            End If
            wOutroDataBase = ""
            wBases = ""
            'Verificações dos diversos CNPJs
            aArquivosIni = Directory.GetFiles(wUserProfile, "JalviRen*.ini")
            ' With no ini files yet, FNovoCnpj("", True) runs first-time setup and the folder is
            ' scanned again. If there are still no files, the program ends.
            If aArquivosIni.Count = 0 Then
                'Primeira vez
                FNovoCnpj("", True)
                aArquivosIni = Directory.GetFiles(wUserProfile, "JalviRen*.ini")
                If aArquivosIni.Count = 0 Then
                    End
                End If
            End If
            For wIni As Integer = 0 To aArquivosIni.Count - 1
                ' Keeps the file name after the last backslash and drops its first six characters.
                ' The next line cuts off the extension and numbers each entry from 1, which gives
                ' the menu text for the prompt.
                wBase = aArquivosIni(wIni).Substring(aArquivosIni(wIni).LastIndexOf("\") + 1).Substring(6)
                wBases += String.Format("{1}-{2}{0}", vbCrLf, wIni + 1, wBase.Substring(0, wBase.LastIndexOf(".")))
            Next
            wOpc = "1"
            JalviRenIni = wUserProfile & "\JalviRen.ini" 'default
            ' The folder that remembers the last answer is the development folder if it exists,
            ' otherwise LOCALAPPDATA. A subfolder is appended to either and created if it is
            ' missing.
            wPastaRecent = If(Directory.Exists("C:\VS\JalviRen"), "C:\VS\JalviRen", Environment.GetEnvironmentVariable("LOCALAPPDATA"))
            If wPastaRecent <> "" Then wPastaRecent &= "\JalviRen"
            If wPastaRecent <> "" Then
                If Not Directory.Exists(wPastaRecent) Then Directory.CreateDirectory(wPastaRecent)
            End If
            If wPastaRecent <> "" Then
                If File.Exists($"{wPastaRecent}\recent.ini") Then
                    wOpc = File.ReadAllText($"{wPastaRecent}\recent.ini")
                End If
            End If
            ' An extra blank line is added when more than five environments are listed, which
            ' keeps the question apart from a long list.
            wBases &= $"{vbCrLf}Deseja acessar qual ambiente?" & If(aArquivosIni.Count > 5, $"{vbCrLf}{vbCrLf}", "")
            Do While True
                ' The last answer is the default text. Cancel also returns an empty string, so
                ' both cases end the program.
                wOpc = InputBox(wBases, $"{wpProjeto} {wAtualizacao}", wOpc)
                If wOpc = "" Then
                    End
                Else
                    If wPastaRecent <> "" Then
                        ' The raw entry is saved before any suffix is removed, so the next run
                        ' offers exactly what was typed, suffixes included.
                        File.WriteAllText($"{wPastaRecent}\recent.ini", wOpc)
                    End If
                    ' Suffixes are removed in order: ",l" (master only) selects the local server,
                    ' ",[name]" sets another server, and any remaining ",x" names another
                    ' database. For example, "2,[srv]" gives server "srv" and option "2". The
                    ' bracket test must come before the plain comma test, or the server would be
                    ' taken as a database name.
                    If ComputadorMaster And wOpc.ToLower.EndsWith(",l") Then
                        wOpc = wOpc.Split(",")(0)
                        wRecent = True
                    End If
                    If wOpc.Contains(",[") Then
                        wOutroServidor = wOpc.Split(",")(1).Replace("[", "").Replace("]", "")
                        wOpc = wOpc.Split(",")(0)
                    End If
                    If wOpc.Contains(",") Then
                        wOutroDataBase = wOpc.Split(",")(1)
                        wOpc = wOpc.Split(",")(0)
                    End If
                    ' A leading ">" or "<" converts the rest of the entry to or from Base64. No
                    ' Exit Do is reached here, so the loop prompts again with the converted text
                    ' as the default.
                    If wOpc.StartsWith(">") Then
                        Try
                            wOpc = FUTF8ToBase64(wOpc.Substring(1))
                        Catch ex As Exception
                            FMsg("ERRO: " & Err.Description, MessageBoxIcon.Exclamation)
                        End Try
                    ElseIf wOpc.StartsWith("<") Then
                        Try
                            wOpc = FBase64toUTF8(wOpc.Substring(1))
                        Catch ex As Exception
                            FMsg("ERRO: " & Err.Description, MessageBoxIcon.Exclamation)
                        End Try
                    ElseIf Long.TryParse(FSoAlgarismos(wOpc.Split("@")(0)), wCnpj) Then
                        If wCnpj > 99 Then
                            JalviRenIni = FNovoCnpj(wOpc, False)
                            Exit Do
                        Else
                            wNum = wCnpj - 1
                            If (wNum >= 0) And (wNum < aArquivosIni.Count) Then
                                JalviRenIni = aArquivosIni(wNum)
                                Exit Do
                            End If
                        End If
                    End If
                End If
            Loop
            JalviRenLogin = File.ReadAllText(JalviRenIni)
            ' The ini must hold at least three "·"-separated fields. The third one replaces "··"
            ' in the settings, and "···" plus the other database name is appended. For example,
            ' "A··B" with third field "X" and database "db" becomes "A·X·B···db".
            If JalviRenLogin.Split("·").Count < 3 Then
                FMsg("Arquivo de configurações incorreto", MessageBoxIcon.Exclamation)
                End
            End If
            LocaWebSettings = $"{LocaWebSettings.Replace("··", $"·{JalviRenLogin.Split("·")(2)}·")}···{wOutroDataBase}"
            'Pinturas para controles DataGridView
            DvwCellWhite.BackColor = SystemColors.Window
            DvwCellLightGreen.BackColor = Color.PaleGreen
            DvwCellLightGreen.ForeColor = Color.Blue
            DvwCellYellow.BackColor = Color.Yellow
            DvwCellYellow.ForeColor = Color.Blue
            DvwCellYellowBlue.BackColor = Color.LightYellow
            DvwCellYellowBlue.ForeColor = Color.Blue
            DvwCellTomato.BackColor = Color.Tomato
            DvwCellTomato.ForeColor = Color.White
            'This
            PrincipalMnu.Visible = False
            PrincipalMnu.Enabled = False
            Text = "www.JalviRen.example"
            ' The maximum size is set to four times the screen so that the window can be enlarged
            ' freely. The minimum size is fixed at the size the form has at load.
            MaximumSize = New Size(My.Computer.Screen.Bounds.Width * 4, My.Computer.Screen.Bounds.Height * 4)
            MinimumSize = Size
            Show()
            Refresh()
            Cursor = Cursors.WaitCursor
            'Cultures
            Dim wDataTeste As Date
            ' This checks that the current culture parses and prints dates as dd/MM/yyyy HH:mm:ss,
            ' because date text elsewhere relies on that format. If the round trip fails, the
            ' program stops.
            If Not Date.TryParse("31/01/2014 23:59:59", wDataTeste) OrElse wDataTeste.ToString <> "31/01/2014 23:59:59" Then
                MessageBox.Show($"Para o correto funcionamento deste aplicativo configurar:{vbCrLf}{vbCrLf}" &
                                $"Formato da data para dd/MM/aaaa{vbCrLf}" &
                                $"Formato da hora para HH:mm:ss{vbCrLf}",
                                "www.JalviRen.example", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
            JalviRenSql = New SqlServerDb(LocaWebSettings)
            ' The local-server choice replaces the server and credentials with values from the
            ' app.config settings. A machine with this specific name uses its own named instance.
            If wRecent Then
                JalviRenSql.Server1 = "JALVIREN01"
                JalviRenSql.UserId = System.Configuration.ConfigurationManager.AppSettings("AcessoLocalUserId")
                JalviRenSql.Password = System.Configuration.ConfigurationManager.AppSettings("AcessoLocalPassword")
            End If
            If My.Computer.Name.ToLower = "servidor01" Then JalviRenSql.Server1 = "servidor01\jalviren"
            JalviRenSql.Open(True, True, True, True)
            'Lote de Rps
            Dim wNomeArquivo As String, wRps As String
            Dim wQtdLotes As Integer
            Dim wSql As String
            If My.User.Name.ToLower = "jalviren01\fsouza" Then
                If FYesNo("Verificar lotes de RPS agora?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    wQtdLotes = 0
                    ' Each pass reads one "name|content" RPS entry, writes the content (with {0}
                    ' replaced) to a file under that name, and deletes rows whose value starts
                    ' with that name, doubling any single quotes. The loop ends only when the read
                    ' returns an empty string, so it relies on the delete removing the row just
                    ' read.
                    Do While True
                        wRps = FTexto(FOcrSelect("DIVERSOS", "RpsLote", "JalviRen"), 0)
                        If wRps = "" Then
                            Exit Do
                        Else
                            wNomeArquivo = wRps.Substring(0, wRps.IndexOf("|"))
                            wRps = wRps.Substring(wRps.IndexOf("|") + 1).Replace("{0}", L)
                            File.WriteAllText($"c:\vs\{wNomeArquivo}", wRps, Encoding.UTF8)
                            wSql = $"delete from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RpsLote' and OcrOcorrencia like '{wNomeArquivo.Replace("'", "''")}%'"
                            FSqlExecuteScalar(wSql)
                            wQtdLotes += 1
                        End If
                    Loop
                    If wQtdLotes > 0 Then
                        FMsg($"Lotes de RPS a serem processados: {wQtdLotes}", MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            'Versão Executável Atualizada
            aUrlExecutavelAtualizado = (FTexto(FOcrSelect("URL executável atualizado"), 0) & "|").Split("|")
            wpUrlExecutavelAtualizado = aUrlExecutavelAtualizado(0)
            wpNomeExecutavelAtualizado = aUrlExecutavelAtualizado(1)
            'Versão: verificação
            wSelect = $"select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave={FSqlStr(wVersao, True, "")}"
            wVersaoInfo = FTexto(FSqlExecuteScalar(wSelect), 0)
            wVersaoChave = wVersao
            ' The database row is appended to the version key, with "|||||" as padding, so that
            ' indexes up to 4 exist. If part 2 is TRUE or FALSE, the list of allowed databases is
            ' at part 3, otherwise at part 2. The list is lowercased and split on commas.
            wVersao &= If(wVersao.EndsWith("|"), "", "|") & wVersaoInfo & "|||||"
            aVersaoInfo = wVersao.Split("|")
            wDataBaseEspecifico = aVersaoInfo(If({"TRUE", "FALSE"}.Contains(aVersaoInfo(2).ToUpper), 3, 2)).ToLower
            aDataBaseEspecifico = wDataBaseEspecifico.Split(",")
            wAtualizacaoMinima = FDataHora(FOcrSelect("FRMLOGIN-Atualização mínima"), True)
            FVerificarDataHoraVersao()
            ' Each maintenance flag makes its hosting update run once, under a fixed login name,
            ' and is then cleared.
            If AtualizarIndicesNaHospedagem Then
                wpLogin = "Fabio Souza"
                FAtualizarIndicesNaHospedagem()
                AtualizarIndicesNaHospedagem = False
            End If
            If AtualizarPaginasNaHospedagem Then
                wpLogin = "Fabio Souza"
                FAtualizarPaginasNaHospedagem()
                AtualizarPaginasNaHospedagem = False
            End If
            If AtualizarAtendimentoNaHospedagem Then
                wpLogin = "Fabio Souza"
                FAtualizarAtendimentoNaHospedagem()
                AtualizarAtendimentoNaHospedagem = False
            End If
            ' A build dated before the minimum stored in the database ends the program.
            If CDate(wAtualizacao) < wAtualizacaoMinima Then
                FMsg($"Data/hora desta versão: {Format(CDate(wAtualizacao), "dd/MM/yyyy HH:mm")}{vbCrLf}Atualização necessária: {Format(wAtualizacaoMinima, "dd/MM/yyyy HH:mm")}", MessageBoxIcon.Exclamation)
                End
            End If
            ' A non-empty allowed-database list that lacks the current database is a mismatch.
            ' Other users are stopped, and the master user must confirm, with No as the default
            ' button.
            If wDataBaseEspecifico <> "" And Not aDataBaseEspecifico.Contains(JalviRenSql.Connection.Database.ToLower) Then
                FMsg("Versão específica para:{0}{0}" & wDataBaseEspecifico.Replace(",", "{0}").Replace("JalviRen", ""), MessageBoxIcon.Exclamation)
                If Not ComputadorMaster Then End
                If FYesNo("Quer realmente prosseguir?", MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    End
                End If
            End If
            ' A database counts as a test environment when its name contains "teste" (in any case)
            ' or an underscore.
            AmbienteTeste = JalviRenSql.Connection.Database.ToLower.Contains("teste") Or JalviRenSql.Connection.Database.Contains("_")
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then End
            If AmbienteTeste Then
                If FYesNo("AMBIENTE PARA TESTES/TREINAMENTO{0}{0}Quer prosseguir?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    End
                End If
            End If
            'Pasta Documentos
            wpPastaDocumentos = $"{Environment.GetFolderPath(Environment.SpecialFolder.Personal)}\{JalviRenSql.Connection.Database}"
            If Not Directory.Exists(wpPastaDocumentos) Then
                Directory.CreateDirectory(wpPastaDocumentos)
            End If
            Try
                File.WriteAllText($"{wpPastaDocumentos}\Teste.txt", "Teste")
            Catch ex As Exception
                FMsg($"Não foi possível acessar a pasta {wpPastaDocumentos}", MessageBoxIcon.Exclamation)
                End
            End Try
            'Transações no TSM
            wSuporte = FTexto(FOcrSelect("DIVERSOS", "Suporte Técnico", "JalviRen"), 0)
            aTsmCodigoNome = FTexto(FOcrSelect("DIVERSOS", "aTsmCodigoNome", "JalviRen"), 0).Split("|")
            ' This builds empty arrays the same length as the code-name list. With three entries,
            ' PadRight(2) gives "||", which splits into three empty strings. Each entry must
            ' contain a "-", or Split("-")(1) throws.
            aTsmCodigo = "".PadRight(aTsmCodigoNome.Length - 1, "|").Split("|")
            aTsmNome = "".PadRight(aTsmCodigoNome.Length - 1, "|").Split("|")
            For wIni As Integer = 0 To aTsmCodigoNome.Length - 1
                aTsmCodigo(wIni) = aTsmCodigoNome(wIni).Split("-")(0)
                aTsmNome(wIni) = aTsmCodigoNome(wIni).Split("-")(1)
            Next
            'Impressoras
            ImpressorasCbx.Visible = False
            aImpressoras = FOcrSelect("IMPRESSORAS").Split("|")
            ' An empty first element means no printers are configured, so the combo stays hidden.
            ' If several printers match this computer, the last one is selected.
            If aImpressoras(0) <> "" Then
                For wInd As Integer = 0 To aImpressoras.Count - 1
                    Dim wImp As New Impressora(aImpressoras(wInd))
                    lImpressoras.Add(wImp)
                    lImpressorasNomes.Add(wImp.Nome)
                    If My.Computer.Name = wImp.Computador Then
                        iImpressoraLocal = wInd
                    End If
                Next
                ImpressorasCbx.DataSource = lImpressorasNomes
                ImpressorasCbx.SelectedIndex = iImpressoraLocal
                ImpressorasCbx.Visible = True
            End If
            'Tabela de Bancos
            Dim wBancos As List(Of String) = FSqlStringList("select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'BANCOS|%'", "")
            Dim aBanco As String()
            ' Each bank list starts with "Selecione", so position wBco in every list matches the
            ' bank's index. The loop starts at 1 and skips the first row returned. Val removes
            ' leading zeros: the row "012|3|Nome|S" gives number "12", DV "012-3" and display
            ' "01-(012) Nome".
            lBancoIndex.Add("Selecione")
            lBancoNumero.Add("Selecione")
            lBancoNumeroDv.Add("Selecione")
            lBancoAceitaTedPoupanca.Add("Selecione")
            lBancoNome.Add("Selecione")
            lBanco.Add("Selecione")
            lBancoNomeNumero.Add("Selecione")
            For wBco As Integer = 1 To wBancos.Count - 1
                aBanco = wBancos(wBco).Split("|")
                lBancoIndex.Add(wBco.ToString)
                lBancoNumero.Add(CStr(Val(aBanco(0))))
                lBancoNumeroDv.Add($"{aBanco(0)}-{aBanco(1)}")
                lBancoAceitaTedPoupanca.Add(aBanco(3))
                lBancoNome.Add(aBanco(2))
                lBanco.Add($"{Format(wBco, "00")}-({aBanco(0)}) {aBanco(2)}")
                lBancoNomeNumero.Add($"{aBanco(0)}-{aBanco(2)}")
            Next
            EmitirFaturaNfSubtraindoTarifaBoleto = FBoolean(FOcrSelect("DIVERSOS", cEmitirFaturaNfSubtraindoTarifaBoleto, JalviRenSql.Connection, False, ""))
            'Feriados
            aFeriadosFixos = FOcrSelect("FERIADOS").Split(",")
            wpFtpPort = FInteiroDefault(FInteiro(FOcrSelect("FTP port")), 21)
            'Pega empresas do DataBase
            lEmpresaDados = EPR.FEmpresaTodas()
            ' Company data starts at index 1, and each string begins with "|", so after Split the
            ' element at position n belongs to company n. Situacao must be 0 to 3, and only 1 maps
            ' to True.
            For wEpr As Integer = 1 To lEmpresaDados.Count - 1
                lEmpresaDados(wEpr).ImgSrc &= If(AmbienteTeste, "teste/", "")
                wEmpresas &= $"|{lEmpresaDados(wEpr).Empresa}-{lEmpresaDados(wEpr).NomeFantasia.Replace(" ", "")}"
                wEmpresasSituacao &= {"|False", "|True", "|False", "|False"}(lEmpresaDados(wEpr).Situacao)
            Next
            aEmpresa = wEmpresas.Split("|")
            aEmpresaSituacao = wEmpresasSituacao.Split("|")
            ' The default company is at least 1. The city, state and area code come from company
            ' 1, and the area code is the first two digits of its phone number, so that phone must
            ' contain at least two digits.
            wpEmpresaDefault = Math.Max(1, FInteiro(FOcrSelect("Empresa Default")))
            wpArquivoIni = FOcrSelect("ArquivoIni")
            wpCidade = lEmpresaDados(1).Cidade
            wpEstado = lEmpresaDados(1).Estado
            wpDdd = FSoAlgarismos(lEmpresaDados(1).Telefone).Substring(0, 2)
            'Tabelas
            aFormaPagto = FOcrSelect("aFormaPagto").Split(",")
            aCldTributos = FOcrSelect("aCldTributos").Split(",")
            aCldTributosOk = FOcrSelect("aCldTributosOk").Split(",")
            aMtrTipoUnidade = FOcrSelect("aMtrTipoUnidade").Split(",")
            aMtrCombustivel = FOcrSelect("aMtrCombustivel").Split(",")
            aTipoConta = FOcrSelect("aTipoConta").Split(",")
            aTipoContaTxt = FOcrSelect("aTipoContaTxt").Split(",")
            aTipoPix = FOcrSelect("aTipoPix").Split(",")
            wpPadraoPlacasValidas = FTexto(FOcrSelect("aPadraoPlacasValidas"), 0)
            'Impressão
            UtilizarLogoDoTamanhoCadastrado = FBoolean(FOcrSelect("HTML-utilizar EprImgWidth e EprImgHeight em FDvwImpressao()"))
            'Wappa
            WappaIni = $"{FOcrSelect("WAPPA").ToString}|||11|0"
            WappaID = Val(WappaIni.Split("|")(0))
            WappaLogin = WappaIni.Split("|")(1)
            WappaSenha = WappaIni.Split("|")(2)
            WappaDDD = WappaIni.Split("|")(3)
            WappaContrato = WappaIni.Split("|")(4)
            ' Arrays are reference types, so this assignment shares one array. Setting element 0
            ' to "Todas" therefore also changes aEmpresa(0).
            taEmpresa = aEmpresa
            taEmpresa(0) = "Todas"
            FFrmLoadWLS(Me, True, True)
            ' The login form is shown only after all shared state above is filled.
            FRMLOGIN.Show()
        Catch ex As Exception
            MessageBox.Show("ERRO: " & Err.Description, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub
    Private Sub ExemplosDiversos()
    End Sub
End Class
