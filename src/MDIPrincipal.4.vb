Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms.ListView
Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the main form loads and ends the whole process with End whenever a check
    ''' fails. It picks a company environment from the profile's ini files, builds and opens the SQL
    ''' connection, and enforces expiry, minimum-build and database rules. It then loads the lookup
    ''' tables stored in TB_OCR into shared arrays and lists, and finally shows FRMLOGIN.
    ''' </summary>
    Private Sub MdiPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wOcrOcorrencia As String = ""
        Dim wComputadorNaoNotificado As String
        Dim wIndiceEmpresa As String, wItem As Long
        Dim wAcessoR As Boolean = False, wPastaSystem As String = ""

        ' True only when the Windows account is one of the two listed ones. It shows the reminders
        ' box, allows the ",l" suffix at the prompt, and lets the user override the
        ' database-specific version check.
        ComputadorMaster = {"JalviRen01\jsilva", "SAMSUNG\jsilva"}.Contains(My.User.Name)

        ' Indexing (0) on a one-element array just yields the single concatenated reminder text.
        ' Each reminder ends with L.
        LembretesTxt.Text = {$"TB_DFJ (imagens QR-codes boletos bancários / precisa criar índice para evitar que LOCAWEB CLASSIFIQUE COMO REPOSITÓRIO{L}" + $"Atenção: para iniciar o uso do PIX no Bradesco é necessário UPDATE TB_CTA set CtaComPgtoEletronico=1 nas contas{L}"}(0)
        LembretesTxt.Visible = ComputadorMaster
        If ComputadorMaster Then

        End If

        Try
            ' Top-level menu items are gathered into the shared ATsmMenu array. The array's order
            ' is the only thing that defines its indexes.
            ATsmMenu = {CadastrosTsm, RdsTsm, ClientesTsm, ContasReceberTsm_A, QrusTsm, MotoristasTsm, FaturamentoTsm,
            FinanceiroTsm, ContasPagarTsm, ContasReceberTsm, RepasseTsm, DiversosTsm, ContabilidadeTsm, ComprasTsm, UsuariosTsm, SuporteTsm}

            aTSM = {TSMBLTI1, TSMBLTI2, TSMCDBI1, TSMCLDI1, TSMCRFC1, TSMCRFC2, TSMCRFC3, TSMCRFC4, TSMCRFC5, TSMCRFI1, TSMCRFI2, TSMCRFI4,
            TSMCRFI5, TSMCRFI6, TSMCRFI7, TSMCRFI8, TSMCRFL1, TSMCRFT1, TSMCTBC1, TSMDBTB1, TSMDBTB2, TSMDBTC1, TSMDBTC2, TSMDBTC3,
            TSMDBTC4, TSMDBTE1, TSMDBTI1, TSMDBTR1, TSMDMCI1, TSMDMRM1, TSMDPTC1, TSMDPTI1, TSMDPTI3, TSMFTRC1, TSMFTRC2, TSMFTRR1, TSMFTRV1,
            TSMGRPI1, TSMHTRI1, TSMLDPC1, TSMLDPI1, TSMLDPI4, TSMLDPP1, TSMLDPP2, TSMLDPP3, TSMMTRI2, TSMMTRI3, TSMNFEC1, TSMNFEG1, TSMNFEG2,
            TSMPFJI1, TSMPFJI2, TSMPGPI1, TSMPGPI2, TSMPGPI3, TSMUSRI1, TSMWEML1, TSMWENC1, TSMCRFL1_A, TSMDBTC2_B, TSMDMRM1_09, TSMDMRM1_11,
            TSMDBTC3_B, TSMLDPI1_2, TSMPFJI1_4, TSMPFJI1_5}
            ' Every item in aTSM gets the same TSM_Click handler. An item left out of this list
            ' gets no click handling from this loop.
            For Each wTsm In aTSM
                AddHandler wTsm.Click, AddressOf TSM_Click
            Next
            AddHandler CopiarDvwTsm.Click, AddressOf CopiarDvwTsm_Click
            AddHandler SalvarDvwTsm.Click, AddressOf SalvarDvwTsm_Click
            AddHandler SelecionarTudoTsm.Click, AddressOf SelecionarTudoTsm_Click
            ' wVersao is pipe-delimited. With exactly four fields the expiry date is field 3; with
            ' five or more it is field 4. With fewer than four fields the expiry check is skipped
            ' entirely.
            aVersaoInfo = wVersao.Split("|")
            If aVersaoInfo.Count >= 4 Then
                iVersaoInfo = If(aVersaoInfo.Count = 4, 3, 4)
                ' Or evaluates both sides. When TryParse fails, wExpiracao is left at its default
                ' minimum value, which is also earlier than Now, so a bad date and a past date
                ' both end the program.
                If Not (Date.TryParse(aVersaoInfo(iVersaoInfo), wExpiracao) = True) Or wExpiracao < Now Then
                    FMsg("JalviRen (V1) - versão expirada", MessageBoxIcon.Warning)
                    End
                End If
            End If

            ' A temporary profile is refused because the environment ini files are searched for in
            ' the profile folder.
            wUserProfile = My.Application.GetEnvironmentVariable("UserProfile")
            If wUserProfile.ToLower.Contains("temp.") Then
                FMsg($"O usuário logado no windows não pode ser temporário:{vbCrLf}{vbCrLf}{wUserProfile}", MessageBoxIcon.Warning)
                End
            End If

            ' An empty result means the web server could not be reached. The user can type the
            ' settings by hand, and a blank entry ends the program. The text must contain a "··"
            ' placeholder, which is filled in further down.
            LocaWebSettings = FOlaMundoLoad("https://www.produto.example/olamundo")
            If LocaWebSettings = "" Then
                FMsg("Não foi possível acessar o servidor na WEB", MessageBoxIcon.Warning)
                LocaWebSettings = InputBox("Settings:", "JalviRen")
                If LocaWebSettings = "" Then End
            End If

            wOutroDataBase = ""
            wOcrOcorrencia = ""
            ' When no JalviRen*.ini exists, FNovoCnpj("", True) is called and the folder is
            ' searched again. If there is still nothing, the program ends.
            aArquivosIni = Directory.GetFiles(wUserProfile, "JalviRen*.ini")
            If aArquivosIni.Count = 0 Then
                FNovoCnpj("", True)
                aArquivosIni = Directory.GetFiles(wUserProfile, "JalviRen*.ini")
                If aArquivosIni.Count = 0 Then End
            End If

            For iAux = 0 To aArquivosIni.Count - 1
                ' Builds the prompt menu from each ini file's name: the path is cut at the last
                ' slash or backslash, the first six characters are dropped, and the extension is
                ' removed. Entries are numbered from 1, so the number typed at the prompt minus 1
                ' is the index into aArquivosIni.
                wComputadorNaoNotificado = aArquivosIni(iAux).Substring(aArquivosIni(iAux).LastIndexOfAny({"\"c, "/"c}) + 1).Substring(6)
                wOcrOcorrencia &= $"{iAux + 1}-{wComputadorNaoNotificado.Substring(0, wComputadorNaoNotificado.LastIndexOf("."))}{vbCrLf}"
            Next
            ' The first environment is the default answer unless recent.ini holds the previous
            ' one.
            wIndiceEmpresa = "1"
            JalviRenIni = wUserProfile + "\JalviRen.ini"

            'C:\VS\JalviRen\recent.ini ou C:\Users\<user>\AppData\Local\JalviRen\recent.ini
            wPastaSystem = If(Directory.Exists("C:\VS\JalviRen"), "C:\VS\JalviRen", Environment.GetEnvironmentVariable("LOCALAPPDATA"))
            ' In VB a Nothing string compares equal to "". If LOCALAPPDATA is unset, wPastaSystem
            ' stays empty and recent.ini is neither read nor written.
            If wPastaSystem <> "" Then wPastaSystem &= "\JalviRen"
            If wPastaSystem <> "" Then
                If Not Directory.Exists(wPastaSystem) Then Directory.CreateDirectory(wPastaSystem)
            End If
            If wPastaSystem <> "" Then
                If File.Exists($"{wPastaSystem}\recent.ini") Then
                    wIndiceEmpresa = File.ReadAllText($"{wPastaSystem}\recent.ini")
                End If
            End If

            ' Adds two extra line breaks when more than five environments are listed.
            wOcrOcorrencia &= $"{vbCrLf}Deseja acessar qual ambiente?" + If(aArquivosIni.Count > 5, vbCrLf & vbCrLf, "")

            Do While True

                ' InputBox returns "" on Cancel, which ends the program. The raw answer, suffixes
                ' included, is saved before parsing, so it becomes next run's default.
                wIndiceEmpresa = InputBox(wOcrOcorrencia, $"{wpProjeto} {wAtualizacao}", wIndiceEmpresa)
                If wIndiceEmpresa = "" Then End
                If wPastaSystem <> "" Then File.WriteAllText($"{wPastaSystem}\recent.ini", wIndiceEmpresa)

                ' The ",l" suffix is recognised only on a master computer and in any letter case.
                ' For example, "2,l" becomes "2" and sets wAcessoR, which later switches to local
                ' server credentials.
                If ComputadorMaster And wIndiceEmpresa.ToLower.EndsWith(",l") Then
                    wIndiceEmpresa = wIndiceEmpresa.Split(",")(0)
                    wAcessoR = True
                End If
                ' A bracketed server goes to wOutroServidor. For example, "2,[srv]" gives the
                ' server "srv" and the index "2".
                If wIndiceEmpresa.Contains(",[") Then
                    wOutroServidor = wIndiceEmpresa.Split(",")(1).Replace("[", "").Replace("]", "")
                    wIndiceEmpresa = wIndiceEmpresa.Split(",")(0)
                End If
                ' Any remaining comma part is a database name. For example, "2,base" sets
                ' wOutroDataBase to "base", which is appended to the connection settings further
                ' down.
                If wIndiceEmpresa.Contains(",") Then
                    wOutroDataBase = wIndiceEmpresa.Split(",")(1)
                    wIndiceEmpresa = wIndiceEmpresa.Split(",")(0)
                End If
                ' ">" and "<" convert the rest of the text to or from Base64 and then loop back.
                ' The converted text becomes the prompt's default value, so the result is shown to
                ' the user. Conversion errors are only reported.
                If wIndiceEmpresa.StartsWith(">") Then
                    Try : wIndiceEmpresa = FUTF8ToBase64(wIndiceEmpresa.Substring(1)) : Catch ex As Exception : FMsg("ERRO: " & Err.Description, MessageBoxIcon.Warning) : End Try
                ElseIf wIndiceEmpresa.StartsWith("<") Then
                    Try : wIndiceEmpresa = FBase64toUTF8(wIndiceEmpresa.Substring(1)) : Catch ex As Exception : FMsg("ERRO: " & Err.Description, MessageBoxIcon.Warning) : End Try
                ElseIf Long.TryParse(FSoAlgarismos(wIndiceEmpresa.Split("@")(0)), wCnpj) Then
                    If wCnpj > 99 Then
                        JalviRenIni = FNovoCnpj(wIndiceEmpresa, False)
                        Exit Do
                    End If
                    ' Menu numbers are 1-based. With five files, "3" selects aArquivosIni(2),
                    ' while "0" or "7" fails this range test and the prompt repeats.
                    wItem = wCnpj - 1
                    If wItem >= 0 And wItem < aArquivosIni.Count Then
                        JalviRenIni = aArquivosIni(wItem)
                        Exit Do
                    End If
                Else
                    ' Text that is not numeric and has no conversion prefix just shows the prompt
                    ' again.
                    Continue Do
                End If
            Loop

            ' The ini file must hold at least three "·"-separated fields, because field 2 is used
            ' below.
            JalviRenLogin = File.ReadAllText(JalviRenIni)
            If JalviRenLogin.Split("·").Count < 3 Then
                FMsg("Arquivo de configurações incorreto", MessageBoxIcon.Warning)
                End
            End If

            ' Fills the "··" placeholder with ini field 2, then appends "···" plus wOutroDataBase.
            ' For example, the settings "a··b" with the login "x·y·z" and no database give
            ' "a·z·b···".
            LocaWebSettings = $"{LocaWebSettings.Replace("··", $"·{JalviRenLogin.Split("·")(2)}·")}···{wOutroDataBase}"

            ' These shared cell styles are configured once here for the grids.
            DvwCellWhite.BackColor = SystemColors.Window

            DvwCellLightGreen.BackColor = Color.PaleGreen
            DvwCellLightGreen.ForeColor = Color.Blue

            DvwCellYellow.BackColor = Color.Yellow
            DvwCellYellow.ForeColor = Color.Blue

            DvwCellYellowBlue.BackColor = Color.LightYellow
            DvwCellYellowBlue.ForeColor = Color.Blue

            DvwCellTomato.BackColor = Color.Tomato
            DvwCellTomato.ForeColor = Color.White

            ' The main menu is hidden and disabled. Nothing in this method turns it back on.
            PrincipalMnu.Visible = False
            PrincipalMnu.Enabled = False

            Me.Text = "www.produto.example"

            ' The form may grow to four times the screen size but never shrink below its current
            ' size.
            MaximumSize = New Size(My.Computer.Screen.Bounds.Width * 4, My.Computer.Screen.Bounds.Height * 4)
            MinimumSize = Size

            ' The form is shown and painted before the slow loading so the wait cursor is visible.
            Me.Show()
            Me.Refresh()
            Me.Cursor = Cursors.WaitCursor

            Dim wDataFormatoTeste As Date
            ' Parses a fixed sample date and time and checks that the default ToString reproduces
            ' it exactly. This succeeds only when the machine culture uses day/month/year dates
            ' and 24-hour time. Otherwise the program stops, since date text elsewhere is read and
            ' written in that layout.
            If Not Date.TryParse("31/01/2014 23:59:59", wDataFormatoTeste) OrElse wDataFormatoTeste.ToString <> "31/01/2014 23:59:59" Then
                MessageBox.Show($"Para o correto funcionamento deste aplicativo configurar:{vbCrLf}{vbCrLf}Formato da data para dd/MM/aaaa{vbCrLf}Formato da hora para HH:mm:ss{vbCrLf}", "www.produto.example", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            'Escolher entre produção e teste em 20201228
            JalviRenSql = New SqlServerDb(LocaWebSettings)
            ' The ",l" access points Server1 at a fixed server and takes its credentials from the
            ' app.config settings.
            If wAcessoR Then
                JalviRenSql.Server1 = "JALVIREN01"
                JalviRenSql.UserId = System.Configuration.ConfigurationManager.AppSettings("AcessoLocalUserId")
                JalviRenSql.Password = System.Configuration.ConfigurationManager.AppSettings("AcessoLocalPassword")
            End If
            ' On the machine with this name, a named local instance is used instead.
            If My.Computer.Name.ToLower = "pcserver01" Then
                JalviRenSql.Server1 = "pcserver01\jalviren"
            End If
            JalviRenSql.Open(True, True, True, True)

            ' Pending RPS batches are TB_OCR rows with the key RpsLote. Only one specific Windows
            ' account is told about them and asked to process them.
            Dim wQntidadeLotesProcessarRPS As Integer = FInteiro(FSqlExecuteScalar("select count(1) from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RpsLote'"))
            If My.User.Name.ToLower = "jalviren01\jsilva" And wQntidadeLotesProcessarRPS > 0 Then
                FMsg($"Há {wQntidadeLotesProcessarRPS} lote(s) de RPS a ser(em) processado(s)", MessageBoxIcon.Warning)
                If FYesNo($"Processa os lotes de RPS agora?") = DialogResult.Yes Then
                    Dim wCont As Integer = 0, wLote As String, sDelete As String, wOcorrencia As String
                    Do While True
                        ' Each row holds a file name, "|", then content. The content gets "{0}"
                        ' replaced by L and is saved under c:\vs. Afterwards every row whose
                        ' OcrOcorrencia starts with that name is deleted, so the loop ends once
                        ' FOcrSelect returns nothing.
                        wLote = FTexto(FOcrSelect("DIVERSOS", "RpsLote"), 0)
                        If wLote = "" Then Exit Do
                        wOcorrencia = wLote.Substring(0, wLote.IndexOf("|"))
                        wLote = wLote.Substring(wLote.IndexOf("|") + 1).Replace("{0}", L)
                        File.WriteAllText($"c:\vs\{wOcorrencia}", wLote, System.Text.Encoding.UTF8)
                        ' Single quotes in the name are doubled so the LIKE literal stays intact.
                        sDelete = $"delete from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RpsLote' and OcrOcorrencia like '{wOcorrencia.Replace("'", "''")}%'"
                        FSqlExecuteScalar(sDelete)
                        wCont += 1
                    Loop
                    If wCont > 0 Then FMsg($"Lotes de RPS a serem processados: {wCont}", MessageBoxIcon.Warning)
                End If
            End If

            ' The trailing "|" guarantees that index 1 exists. A stored "url" becomes {"url", ""},
            ' so the executable name is then empty.
            aUrlExecutavelAtualizado = (FTexto(FOcrSelect("URL executável atualizado"), 0) & "|").Split("|")
            wpUrlExecutavelAtualizado = aUrlExecutavelAtualizado(0)
            wpNomeExecutavelAtualizado = aUrlExecutavelAtualizado(1)

            ' The current version string is itself the lookup key. Its stored info is appended,
            ' and the "|||||" padding keeps the later index lookups in range.
            wSelect = $"select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave={FSqlStr(wVersao, True, "")}"
            wVersaoInfo = FTexto(FSqlExecuteScalar(wSelect), 0)
            wVersaoChave = wVersao
            wVersao &= If(wVersao.EndsWith("|"), "", "|") & wVersaoInfo + "|||||"

            aVersaoInfo = wVersao.Split("|")
            ' If field 2 is a TRUE/FALSE flag, the database list is field 3; otherwise it is field
            ' 2. The list is lowercased and comma-separated, and empty means any database.
            wDataBaseEspecifico = aVersaoInfo(If({"TRUE", "FALSE"}.Contains(aVersaoInfo(2).ToUpper), 3, 2)).ToLower
            aDataBaseEspecifico = wDataBaseEspecifico.Split(",")
            wAtualizacaoMinima = FDataHora(FOcrSelect("FRMLOGIN-Atualização mínima"), True)

            FVerificarDataHoraVersao()

            ' Each one-shot maintenance flag sets wpLogin to a fixed name, runs its routine and is
            ' cleared, so the routine does not run again while the flag stays false.
            If AtualizarIndicesNaHospedagem Then
                wpLogin = "Joao Silva"
                FAtualizarIndicesNaHospedagem()
                AtualizarIndicesNaHospedagem = False
            End If

            If AtualizarPaginasNaHospedagem Then
                wpLogin = "Joao Silva"
                FAtualizarPaginasNaHospedagem()
                AtualizarPaginasNaHospedagem = False
            End If

            If AtualizarAtendimentoNaHospedagem Then
                wpLogin = "Joao Silva"
                FAtualizarAtendimentoNaHospedagem()
                AtualizarAtendimentoNaHospedagem = False
            End If

            ' A build older than the minimum stored in TB_OCR stops the program and shows both
            ' timestamps.
            If CDate(wAtualizacao) < wAtualizacaoMinima Then
                FMsg($"Data/hora desta versão: {Format(CDate(wAtualizacao), "dd/MM/yyyy HH:mm")}{vbCrLf}Atualização necessária: {Format(wAtualizacaoMinima, "dd/MM/yyyy HH:mm")}", MessageBoxIcon.Warning)
                End
            End If

            ' A version tied to specific databases ends for non-master users when the connected
            ' database is not listed. A master user must confirm, and the default button is No.
            If wDataBaseEspecifico <> "" And Not aDataBaseEspecifico.Contains(JalviRenSql.Connection.Database.ToLower) Then
                FMsg("Versão específica para:{0}{0}" & wDataBaseEspecifico.Replace(",", "{0}").Replace("JalviRen", ""), MessageBoxIcon.Warning)
                If Not ComputadorMaster Then End
                If FYesNo($"Quer realmente prosseguir?", MessageBoxDefaultButton.Button2) = DialogResult.No Then End
            End If

            ' The database counts as a test environment when its name contains "teste" in any case
            ' or contains an underscore.
            AmbienteTeste = JalviRenSql.Connection.Database.ToLower.Contains("teste") Or JalviRenSql.Connection.Database.Contains("_")
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then End

            If AmbienteTeste Then
                If FYesNo("AMBIENTE PARA TESTES/TREINAMENTO{0}{0}Quer prosseguir?") = DialogResult.No Then End
            End If

            ' Each database gets its own folder under Documents. A probe file is written to it,
            ' and failing to write ends the program.
            wpPastaDocumentos = $"{Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)}\{JalviRenSql.Connection.Database}"
            If Not Directory.Exists(wpPastaDocumentos) Then Directory.CreateDirectory(wpPastaDocumentos)
            Try : File.WriteAllText($"{wpPastaDocumentos}\Teste.txt", "Teste") : Catch ex As Exception : FMsg($"Não foi possível acessar a pasta {wpPastaDocumentos}", MessageBoxIcon.Warning) : End : End Try

            wSuporte = FTexto(FOcrSelect("DIVERSOS", "Suporte Técnico"), 0)
            aTsmCodigoNome = FTexto(FOcrSelect("DIVERSOS", "aTsmCodigoNome"), 0).Split("|")
            ' PadRight with n-1 pipes splits into n empty strings, so both arrays match
            ' aTsmCodigoNome's length. For example, three entries give "||" and three slots. Every
            ' entry needs a "-", because index 1 of its split is read.
            aTsmCodigo = "".PadRight(aTsmCodigoNome.Length - 1, "|").Split("|")
            aTsmNome = "".PadRight(aTsmCodigoNome.Length - 1, "|").Split("|")
            For iAux = 0 To aTsmCodigoNome.Length - 1
                aTsmCodigo(iAux) = aTsmCodigoNome(iAux).Split("-")(0)
                aTsmNome(iAux) = aTsmCodigoNome(iAux).Split("-")(1)
            Next

            ImpressorasCbx.Visible = False
            ' An empty first element means no printers are configured. When several printers
            ' belong to this computer, the last match becomes the selection.
            aImpressoras = FOcrSelect("IMPRESSORAS").Split("|")
            If aImpressoras(0) <> "" Then
                For iAux = 0 To aImpressoras.Count - 1
                    Dim wReg As New Impressora(aImpressoras(iAux))
                    lImpressoras.Add(wReg)
                    lImpressorasNomes.Add(wReg.Nome)
                    If My.Computer.Name = wReg.Computador Then
                        iImpressoraLocal = iAux
                    End If
                Next
                ImpressorasCbx.DataSource = lImpressorasNomes
                ImpressorasCbx.SelectedIndex = iImpressoraLocal
                ImpressorasCbx.Visible = True
            End If

            Dim wBancoIniLista As List(Of String)
            Dim wBancoIni() As String

            ' The loop starts at 1, so the first row returned is skipped. Index 0 of every bank
            ' list holds "Selecione", so list position iAux matches row iAux.
            wBancoIniLista = FSqlStringList($"select OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'BANCOS|%'", "")
            lBancoIndex.Add("Selecione")
            lBancoNumero.Add("Selecione")
            lBancoNumeroDv.Add("Selecione")
            lBancoAceitaTedPoupanca.Add("Selecione")
            lBancoNome.Add("Selecione")
            lBanco.Add("Selecione")
            lBancoNomeNumero.Add("Selecione")
            For iAux = 1 To wBancoIniLista.Count - 1
                ' The fields are number, check digit, name and a TED-to-savings flag. Row 3
                ' "001|9|X|1" adds 1 to lBancoNumero through Val and "03-(001) X" to lBanco.
                wBancoIni = wBancoIniLista(iAux).Split("|")
                lBancoIndex.Add(iAux.ToString)
                lBancoNumero.Add(Val(wBancoIni(0)))
                lBancoNumeroDv.Add($"{wBancoIni(0)}-{wBancoIni(1)}")
                lBancoAceitaTedPoupanca.Add(wBancoIni(3))
                lBancoNome.Add(wBancoIni(2))
                lBanco.Add($"{Format(iAux, "00")}-({wBancoIni(0)}) {wBancoIni(2)}")
                lBancoNomeNumero.Add($"{wBancoIni(0)}-{wBancoIni(2)}")
            Next

            EmitirFaturaNfSubtraindoTarifaBoleto = FBoolean(FOcrSelect("DIVERSOS", cEmitirFaturaNfSubtraindoTarifaBoleto, JalviRenSql.Connection))

            aFeriadosFixos = FOcrSelect("FERIADOS").Split(",")

            ' Falls back to port 21 through FInteiroDefault when the stored value does not give a
            ' usable integer.
            wpFtpPort = FInteiroDefault(FInteiro(FOcrSelect("FTP port")), 21)

            lEmpresaDados = EPR.FEmpresaTodas()

            ' Index 0 of lEmpresaDados is skipped. Each entry adds a leading "|", so after the
            ' Split below aEmpresa(i) lines up with company i. In a test environment, "teste/" is
            ' appended to each image path.
            For iAux = 1 To lEmpresaDados.Count - 1

                With lEmpresaDados(iAux)
                    .ImgSrc &= If(AmbienteTeste, "teste/", "")
                End With

                wEmpresas &= $"|{lEmpresaDados(iAux).Empresa}-{lEmpresaDados(iAux).NomeFantasia.Replace(" ", "")}"
                ' A Situacao of 1 maps to True and 0, 2 or 3 map to False. Any other value is
                ' outside the array and throws.
                wEmpresasSituacao &= {"|False", "|True", "|False", "|False"}(lEmpresaDados(iAux).Situacao)
            Next
            aEmpresa = wEmpresas.Split("|")
            aEmpresaSituacao = wEmpresasSituacao.Split("|")
            ' The default company is never below 1.
            wpEmpresaDefault = Math.Max(1, FInteiro(FOcrSelect("Empresa Default")))
            wpArquivoIni = FOcrSelect("ArquivoIni")
            ' City, state and area code come from company 1. The area code is the first two digits
            ' of its phone number, so that phone needs at least two digits.
            wpCidade = lEmpresaDados(1).Cidade
            wpEstado = lEmpresaDados(1).Estado
            wpDdd = FSoAlgarismos(lEmpresaDados(1).Telefone).Substring(0, 2)
            aFormaPagto = FOcrSelect("aFormaPagto").Split(",")
            aCldTributos = FOcrSelect("aCldTributos").Split(",")
            aCldTributosOk = FOcrSelect("aCldTributosOk").Split(",")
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
            wpPadraoPlacasValidas = FTexto(FOcrSelect("aPadraoPlacasValidas"), 0)
            UtilizarLogoDoTamanhoCadastrado = FBoolean(FOcrSelect("HTML-utilizar EprImgWidth e EprImgHeight em FDvwImpressao()"))
            ' The padding keeps fields 1 to 4 present. An empty stored value gives an ID of 0, an
            ' empty login and password, a DDD of "11" and a contract of "0". A stored value that
            ' has all five fields pushes the padding past the fields that are read.
            WappaIni = FOcrSelect("WAPPA").ToString & "|||11|0"
            WappaID = Val(WappaIni.Split("|")(0))
            WappaLogin = WappaIni.Split("|")(1)
            WappaSenha = WappaIni.Split("|")(2)
            WappaDDD = WappaIni.Split("|")(3)
            WappaContrato = WappaIni.Split("|")(4)

            ' Arrays are references, so writing "Todas" into taEmpresa(0) also changes
            ' aEmpresa(0).
            taEmpresa = aEmpresa
            taEmpresa(0) = "Todas"

            ' The login form is shown without blocking, so this handler carries on with the
            ' downloads.
            FFrmLoadWLS(Me, True, True)
            FRMLOGIN.Show()

            'Download de arquivos atualizados
            Dim aAExecutavelAtualizado() = {"EPPlusFree.dll", "SolnoLor.exe.config", "qrcoder.dll"}
            ' Each support file missing from the working directory is downloaded from wUrl, which
            ' has a fallback when no URL is stored. wErrosDownLoad is reset for every file.
            Dim wAExecutavelAtualizado As String = "", wErrosDownLoad As String = ""
            Dim wUrl As String = FStringDefault(FTexto(FOcrSelect("DIVERSOS", "MDIPrincipal-URL SolnoLor"), 0), "https://arquivos.example/")
            For iAux = 0 To aAExecutavelAtualizado.Count - 1
                wErrosDownLoad = ""
                If Not File.Exists(aAExecutavelAtualizado(iAux)) Then
                    Try
                        Dim wUrlDll As String = wUrl & aAExecutavelAtualizado(iAux)
                        Using wWebClient As New System.Net.WebClient()
                            Dim wDadosExecutavelAtualizado() As Byte = wWebClient.DownloadData(wUrlDll)
                            Dim wNomeExecutavelAtualizado As String = aAExecutavelAtualizado(iAux)
                            File.WriteAllBytes(wNomeExecutavelAtualizado, wDadosExecutavelAtualizado)
                        End Using
                    Catch ex As Exception
                        wErrosDownLoad = ex.Message
                    End Try
                    ' Only failed downloads are listed. The header line is added once, before the
                    ' first failed name.
                    wAExecutavelAtualizado &= If(wErrosDownLoad <> "", $"{If(wAExecutavelAtualizado = "", $"Arquivo(s) não encontrado(s){L}", "")}{L}{aAExecutavelAtualizado(iAux)}", "")
                End If
            Next
            FSemErrosAlertas(wAExecutavelAtualizado)

        Catch ex As Exception
            ' Any exception raised anywhere in the load shows Err.Description and ends the
            ' program.
            MessageBox.Show("ERRO: " & Err.Description, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try

    End Sub
    Private Sub ExemplosDiversos()
    End Sub

End Class
