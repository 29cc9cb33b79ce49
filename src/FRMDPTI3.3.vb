' Pulls call images from the EvraVex database into a local folder, or loads images chosen from
' disk (or no images at all), into the DvwCorridas grid, and shows the selected row's picture.
' Both entry buttons end in the same grid: the EvraVex path saves files named
' qru_<contract>[_<id>].jpeg, and the local path reads those names back in PreencherDvwCorridas to
' find the QRU keys. Selecting or clicking a cell routes through ExibirImagem, which looks up the
' hosted URL and shows the web or the local image, or uploads the local file over it. The code
' relies on form-level fields (iRowIndexImagemExibida, wQru, wTipoQru, wPrestador, wUrl,
' wArquivoLocal) that these methods overwrite in turn. The CurrentCellChanged handler is detached
' while the grid is rebuilt.
Imports System.IO

Partial Public Class FRMDPTI3
    Inherits System.Windows.Forms.Form

#Region "IEVRAVEX"

    Private Sub ImagensEvraVexBtn_Click(sender As Object, e As EventArgs) Handles ImagensEvraVexBtn.Click
        Dim wCliente As String
        Dim wQru As String
        Dim wContrato As String
        Dim wNrChamadoNoEvraVex As Integer = 0
        Dim wDsContratante As String
        Dim wStatus As String
        Dim wDtOperacao As Date
        Dim wDsTransbordoPrefixo As String
        Dim aQryBlob As String() = {"set dateformat ymd" & _
                                 "{0}select I.nrChamado[nrChamado/I], C.nrChamado[nrChamado/C], C.dsTransbordoPrefixo, C.dsStatus, I.dsUsuario, I.dtOperacao, I.bbImagem from dbo.{1}[I]" & _
                                 "{0}       left join dbo.{2}[C] on C.nrChamado=I.nrChamado" & _
                                 "{0}       where {3}" & _
                                 "{0}       order by {4}", "---", "T|T|T|T|D|T", "Nenhuma nova imagem encontrada", cImagensDoEvraVex}
        Try
            If Not HorarioEVersaoCorretos() Then
                Exit Sub
            End If
            Sfd.Title = "Indique a pasta principal onde as imagens deverão ser salvas"
            Sfd.InitialDirectory = wPastaImagens
            Sfd.FileName = "imagem.jpg"
            wDialogResult = Sfd.ShowDialog
            If wDialogResult <> DialogResult.OK Then
                Exit Sub
            End If
            wQrus = QrusTxt.Text
            Inicializar()
            QrusTxt.Text = wQrus
            ' Keeps the folder part of the dialog's file name. For example, "C:\img\imagem.jpg"
            ' gives "C:\img". The file name itself is never used.
            wPastaImagens = Sfd.FileName.Substring(0, Sfd.FileName.LastIndexOfAny({"\"c, "/"c}))
            FFrmWait(Me)
            If EvraVex.Open(True) Then
                If QrusTxt.Text = "" Then
                    ' With no QRU list typed, the import is incremental from the stored timestamp.
                    ' If that timestamp is missing or unparsable, it falls back to the first day
                    ' of the current month: on the 17th, AddDays(0-17+1) moves back 16 days to day
                    ' 1.
                    If Not Date.TryParse(FTexto(FOcrSelect("EvraVex/última importação de imagens")), wUltimaImportacaoDeImagens) Then
                        wUltimaImportacaoDeImagens = Now.Date.AddDays(0 - Now.Date.Day + 1)
                    End If
                    wWhere = $"I.dtOperacao>{FSqlDataHora(wUltimaImportacaoDeImagens)}{wWhereContratosQueExigemVoucherFisico}"
                    wOrderBy = "I.dtOperacao"
                Else
                    ' A typed QRU list takes priority over the timestamp, and rows are then
                    ' ordered by call number instead of operation date.
                    wWhere = $"{FListaDeStringsSql(QrusTxt.Text, "I.nrChamado")}{wWhereContratosQueExigemVoucherFisico}"
                    wOrderBy = "I.nrChamado"
                End If
                aQryBlob(1) = String.Format(aQryBlob(0), vbCrLf, wViewComImagens, aEvraVex(4), wWhere, wOrderBy)
                ' Detached so that filling the grid does not fire ExibirImagem for every row.
                RemoveHandler DvwCorridas.CurrentCellChanged, AddressOf DvwCorridas_CurrentCellChanged
                FDvwFill(Me, DvwCorridas, EvraVex.Connection(), aQryBlob)
                EvraVex.Connection.Close()
                wQrusImagens = ""
                ' The shared row-index field doubles as the loop counter, so after the loop it no
                ' longer points at any row that is displayed.
                For iRowIndexImagemExibida = 0 To DvwCorridas.Rows.Count - 1
                    wStatus = FTexto(DvwCorridas.Item("dsStatus", iRowIndexImagemExibida).Value)
                    wDtOperacao = CType(FDataHora(DvwCorridas.Item("dtOperacao", iRowIndexImagemExibida).Value), Date)
                    FTxtTextoCor(StatusTxt, wDtOperacao.ToString, Color.Yellow)
                    If Not {"Cancelado", "Solicitado Cancelamento"}.Contains(wStatus) Then
                        wCliente = FTexto(DvwCorridas.Item("nrChamado/I", iRowIndexImagemExibida).Value)
                        wQru = FTexto(DvwCorridas.Item("nrChamado/C", iRowIndexImagemExibida).Value)
                        wDsTransbordoPrefixo = FTexto(DvwCorridas.Item("dsTransbordoPrefixo", iRowIndexImagemExibida).Value)
                        aImagem = DvwCorridas.Item("bbImagem", iRowIndexImagemExibida).Value
                        If wQru = "" Then
                            FMsg($"Dados da corrida não disponíveis no EvraVex: {wCliente}", MessageBoxIcon.Warning)
                            Exit For
                        Else
                            wContrato = wCliente
                            wDsContratante = ""
                            ' For another operator's prefix, the prefix is stripped from the call
                            ' number and the operator id is appended. Example: call "AB123" with
                            ' DsTransbordo "AB" and IdTransbordo 7 becomes contract "123" and
                            ' suffix "_7", giving qru_123_7.jpeg. An unknown prefix skips the row
                            ' without updating the timestamp.
                            If wDsTransbordoPrefixo <> wTransbordoPrefixoProprio Then
                                cCldAtual = New CLD(wDsTransbordoPrefixo, 0)
                                Select Case cCldAtual.StatusLeitura
                                    Case 0
                                        FMsg($"Sigla de transbordo inexistente: {wDsTransbordoPrefixo} / QRU {wCliente}", MessageBoxIcon.Warning)
                                        Continue For
                                    Case Else
                                        wContrato = wCliente.Substring(cCldAtual.DsTransbordo.Length)
                                        wDsContratante = $"_{cCldAtual.IdTransbordo}"
                                End Select
                            End If
                            ' The previous picture is disposed before it is replaced, so the
                            ' images loaded in this loop do not pile up.
                            If BoletoPbx.Image IsNot Nothing Then BoletoPbx.Image.Dispose()
                            BoletoPbx.Image = Image.FromStream(New MemoryStream(aImagem))
                            BoletoPbx.Visible = True
                            ' The name follows the qru_<qru>_<type> pattern that
                            ' PreencherDvwCorridas splits on "_", so IdTransbordo is read back as
                            ' the QRU type there.
                            ' Image.Save is native code, which MONO_IOMAP does not reach, so the
                            ' name takes the system's separator.
                            wArquivoLocal = $"{wPastaImagens}\qru_{wContrato}{wDsContratante}.jpeg".Replace("\"c, Path.DirectorySeparatorChar)
                            ' The file is written from a second image decoded from its own stream,
                            ' so the picture bound to BoletoPbx is not the one being saved.
                            Using wImagemSalva As Image = Image.FromStream(New MemoryStream(aImagem))
                                wImagemSalva.Save(wArquivoLocal, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End Using
                            wQrusImagens &= $"{If(wQrusImagens = "", "", ",")}{wCliente}"
                            wNrChamadoNoEvraVex += 1
                            Refresh()
                        End If
                    End If
                    ' Because rows are ordered by dtOperacao in this mode, the last update leaves
                    ' the stored value at the newest image that was processed.
                    If QrusTxt.Text = "" Then
                        FOcrUpdate("EvraVex/última importação de imagens", wDtOperacao.ToString)
                    End If
                Next
                Inicializar()
                If wNrChamadoNoEvraVex = 0 Then
                    FTxtTextoCor(StatusTxt, "Nenhuma imagem encontrada", Color.Yellow)
                Else
                    FTxtTextoCor(StatusTxt, $"Imagens encontradas: {wNrChamadoNoEvraVex}", Color.LightGreen)
                    ' The saved calls reach the TSMCRFI2 form through these shared variables, so
                    ' they must be set before AbrirForm runs.
                    ImportarEstasQrus = wQrusImagens
                    'CHamadoa pelo FRMDPTI3
                    ImportarComEstesParametros = ""
                    FFrmWait(Me)
                    MDIPrincipal.AbrirForm(MDIPrincipal, "TSMCRFI2")
                    FFrmDefault(Me)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
        FFrmDefault(Me)
    End Sub

#End Region

#Region "IMAGENS LOCAIS"

    Private Sub SemImagemBtn_Click(sender As Object, e As EventArgs) Handles SemImagemBtn.Click
        IndicarCorridas(False)
    End Sub

    Private Sub ImagensPastaLocalBtn_Click(sender As Object, e As EventArgs) Handles ImagensPastaLocalBtn.Click
        IndicarCorridas(True)
    End Sub

    ''' <summary>
    ''' Entry point for both local buttons. ComImagens True asks for image files; False builds a
    ''' single blank row and then runs Pesquisar. Depositor and profile checks run first, and only
    ''' when PermitirIndicarDepositante is set.
    ''' </summary>
    Private Sub IndicarCorridas(ComImagens As Boolean)
        Try
            aQruTipoQru = {}
            If PermitirIndicarDepositante Then
                If TpDepositanteCbx.SelectedIndex = 0 Then
                    FMsg("Indique o favorecido do depósito", MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    ' Rejected only when neither the driver record nor the operator record has
                    ' been read (both have StatusLeitura 0).
                    If cMtrDepositante.StatusLeitura = 0 And cCldDepositante.StatusLeitura = 0 Then
                        FMsg("Indique o favorecido do depósito", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                If ExibirEscolhaDoMotoristaEntreAnteciparOuDepositar Then
                    If PerfilCbx.SelectedIndex = 0 Then
                        FMsg("Indicar: antecipar, depositar ou conveniada", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
            If Not HorarioEVersaoCorretos() Then
                Exit Sub
            End If
            If ComImagens Then
                Ofd.Title = "Indique as imagens para upload"
                Ofd.InitialDirectory = wPastaImagens
                Ofd.CheckFileExists = True
                Ofd.Multiselect = True
                Ofd.FileName = ""
                wDialogResult = Ofd.ShowDialog
                If wDialogResult <> DialogResult.OK Then
                    Exit Sub
                End If
                ' Only the first selected file is checked for a recycle-bin folder, and its folder
                ' becomes the default for the next dialog.
                wFileInfo = New FileInfo(Ofd.FileNames(0))
                If wFileInfo.DirectoryName.ToLower.Contains("lixeira") Then
                    FMsg("Não é permitido processar arquivos de pasta lixeira", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                wPastaImagens = wFileInfo.DirectoryName
            Else
                wFileInfo = Nothing
                wPastaImagens = ""
            End If
            Inicializar()
            FFrmWait(Me)
            If PodeImportarImagensDoEvraVex Then
                QrusTxt.Visible = False
            End If
            If PodeImportarImagensDoEvraVex Then
                ImagensEvraVexBtn.Enabled = False
            End If
            RemoveHandler DvwCorridas.CurrentCellChanged, AddressOf DvwCorridas_CurrentCellChanged
            ' The grid is rebuilt with the cUpLoadDeImagens marker, which is the value
            ' DvwCorridas_CurrentCellChanged compares against the grid's Tag before acting.
            FDvwCreate(DvwCorridas, aDvwCorridas, True, cUpLoadDeImagens)
            If ComImagens Then
                PreencherDvwCorridas(Ofd.FileNames)
                FTxtTextoCor(StatusTxt, $"Imagens selecionadas: {Ofd.FileNames.Count}", Color.LightGreen)
            Else
                ' A single empty name yields one row with QRU 0, no URL and no action, so the grid
                ' is never empty in this mode.
                PreencherDvwCorridas({""})
                FTxtTextoCor(StatusTxt, "Sem imagens", Color.LightGreen)
            End If
            ' Attached again only after all rows exist, so moving between cells now shows each
            ' row's image.
            AddHandler DvwCorridas.CurrentCellChanged, AddressOf DvwCorridas_CurrentCellChanged
            FDvwWidth(DvwCorridas, aDvwCorridas)
            ExibirImagem("arquivo", 0)
            If Not ComImagens Then Pesquisar()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
        FFrmDefault(Me)
    End Sub

    ''' <summary>
    ''' Adds one grid row per file and derives the keys from the name split on "_". For example,
    ''' "qru_123_2.jpeg" gives ["qru","123","2.jpeg"]: Val reads QRU 123 and type 2. For
    ''' "qru_123.jpeg", the type is 0 and is replaced by wTipoQruPadrao. Names that do not start
    ''' with "qru" keep QRU 0 and get no URL.
    ''' </summary>
    Private Sub PreencherDvwCorridas(aFileNames As String())
        Dim wArquivo As String = ""
        Dim wPathArquivoCompleto As String = ""
        For Each wFileName As String In aFileNames
            iRowIndexImagemExibida = DvwCorridas.Rows.Add
            FTxtTextoCor(StatusTxt, $"processando {iRowIndexImagemExibida + 1}/{aFileNames.Count}", Color.Yellow)
            ' Reset to one empty element so index 0 exists for a blank name. Split on a real name
            ' always returns at least one element as well.
            aQruTipoQru = {""}
            wPrestador = 0
            wTipoQru = 0
            wQru = 0
            wUrl = ""
            If wFileName <> "" Then
                wFileInfo = New FileInfo(wFileName)
                aQruTipoQru = wFileInfo.Name.Split({"_"c})
                wArquivo = wFileInfo.Name
                wPathArquivoCompleto = wFileInfo.FullName
            End If
            If aQruTipoQru(0).ToLower = "qru" And aQruTipoQru.Count >= 2 Then
                wQru = Val(aQruTipoQru(1))
            End If
            If aQruTipoQru.Count >= 3 Then
                wTipoQru = Val(aQruTipoQru(2))
            End If
            ' Any parsed QRU is treated as belonging to provider 1. Provider stays 0 only when
            ' there is no QRU.
            If wQru > 0 Then
                wPrestador = 1
            End If
            If wQru > 0 And wTipoQru = 0 Then
                wTipoQru = wTipoQruPadrao
            End If
            wSelect = $"select IblUrl from TB_CRF left join TB_IBL on IblId=CrfId where CrfPrestador={wPrestador} and CrfTipoQru={wTipoQru} and CrfQru={wQru}"
            ' The URL lookup runs only for a real QRU. A missing record gives an empty URL, and
            ' the url column is then left blank instead of showing the bare ImgSrc prefix.
            If wQru > 0 Then
                wUrl = FTexto(FSqlExecuteScalar(wSelect), 0)
            End If
            DvwCorridas.Item("arquivo", iRowIndexImagemExibida).Value = wArquivo
            DvwCorridas.Item("prest", iRowIndexImagemExibida).Value = wPrestador
            DvwCorridas.Item("tipo qru", iRowIndexImagemExibida).Value = wTipoQru
            DvwCorridas.Item("qru", iRowIndexImagemExibida).Value = wQru
            DvwCorridas.Item("url", iRowIndexImagemExibida).Value = If(wUrl = "", "", $"{lEmpresaDados(1).ImgSrc}{wUrl}")
            DvwCorridas.Item("local", iRowIndexImagemExibida).Value = wPathArquivoCompleto
            ' The cAtualizarImagem marker is set only on rows with a local file. ExibirImagem
            ' requires it before it will upload from the "ação" column.
            DvwCorridas.Item("ação", iRowIndexImagemExibida).Value = If(wArquivo = "", "", cAtualizarImagem)
        Next
    End Sub

    Private Sub DvwCorridas_CurrentCellChanged(sender As Object, e As EventArgs)
        ' Active only while the grid holds the upload layout, so the same grid in another layout
        ' does not trigger image display.
        If DvwCorridas.Tag.ToString = cUpLoadDeImagens Then
            Dim wCelula As DataGridViewCell = DvwCorridas.CurrentCell
            If wCelula IsNot Nothing Then
                If wCelula.ColumnIndex >= 0 And wCelula.RowIndex >= 0 Then
                    ExibirImagem(DvwCorridas.Columns(wCelula.ColumnIndex).Name, wCelula.RowIndex)
                End If
            End If
        End If
    End Sub

    Private Sub DvwCorridas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwCorridas.CellClick
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ExibirImagem(DvwCorridas.Columns(e.ColumnIndex).Name, e.RowIndex)
        End If
    End Sub

#End Region

#Region "CAPTURAR COORDENADAS NA TELA"

#End Region

#Region "COMO GERAR QRCODE DE PEDIDO DE COLETA DE IMAGENS"

#End Region


    ''' <summary>
    ''' Shows the image for one row and column. The URL is queried again each time and written back
    ''' to the row. A local path whose file no longer exists is treated as absent. Three cases
    ''' follow: clicking "ação" uploads the local file over the hosted one; clicking "url", or
    ''' having no local file, loads the web image; every other case loads the local file. Given the
    ''' first two tests, that last branch covers every remaining combination.
    ''' </summary>
    Private Sub ExibirImagem(wColumnName As String, wRowIndex As Integer)
        Try
            iRowIndexImagemExibida = wRowIndex
            wFileInfo = Nothing
            wPointTopLeft = New Point
            wPointBottomRight = New Point
            wPrestador = FInteiro(DvwCorridas.Item("prest", iRowIndexImagemExibida).Value)
            wTipoQru = FInteiro(DvwCorridas.Item("tipo qru", iRowIndexImagemExibida).Value)
            wQru = FInteiro(DvwCorridas.Item("qru", iRowIndexImagemExibida).Value)
            ' cCRF is rebuilt from the row's provider, type and QRU on every call, before any
            ' image is loaded.
            cCRF = New CRF(wPrestador, wTipoQru, wQru)
            wSelect = $"select IblUrl from TB_CRF left join TB_IBL on IblId=CrfId where CrfPrestador={wPrestador} and CrfTipoQru={wTipoQru} and CrfQru={wQru}"
            wUrl = ""
            If wQru > 0 Then
                wUrl = FTexto(FSqlExecuteScalar(wSelect), 0)
            End If
            wUrl = If(wUrl = "", "", $"{lEmpresaDados(1).ImgSrc}{wUrl}")
            DvwCorridas.Item("url", iRowIndexImagemExibida).Value = wUrl
            wArquivoLocal = FTexto(DvwCorridas.Item("local", iRowIndexImagemExibida).Value, 0)
            If wArquivoLocal <> "" Then
                If File.Exists(wArquivoLocal) Then
                    wFileInfo = New FileInfo(wArquivoLocal)
                Else
                    wArquivoLocal = ""
                End If
            End If
            BoletoPbx.Image = Nothing
            BoletoPbx.Visible = False
            SalvarBtn.Visible = False
            GirarBtn.Visible = False
            GravarBtn.Enabled = False
            DesconsiderarImagemBtn.Enabled = (wArquivoLocal <> "")
            RemoveHandler BoletoPbx.MouseClick, AddressOf BoletoPbx_MouseClick
            If wArquivoLocal <> "" Or wUrl <> "" Then
                If wColumnName = "ação" And
                    FTexto(DvwCorridas.Item("ação", iRowIndexImagemExibida).Value) = cAtualizarImagem And
                    wArquivoLocal <> "" And
                    wUrl <> "" Then
                    If PodeAtualizarImagemNaWeb Then
                        ' The FTP destination is the URL with the hosting prefix removed, so the
                        ' upload overwrites the same path that the URL points to.
                        wArquivoDestino = wUrl.Replace(cEPR.ImgSrc, "")
                        wStatus = FFtpUpLoadFile(cEPR, wArquivoLocal, wArquivoDestino, True)
                        If FSemErrosAlertas(wStatus) Then
                            FOcrInsert("TB_IBL", wArquivoDestino, wpLogin, "Imagem substituída")
                            Try
                                BoletoPbx.Load(wUrl)
                            Catch ex As Exception
                                FTxtTextoCor(StatusTxt, Err.Description, Color.Yellow)
                            End Try
                            BoletoPbx.BringToFront()
                            BoletoPbx.Visible = True
                            ExibirDadosDaCorrida(If(wQru = 0, EAcao.Inicializar, EAcao.Habilitar))
                        Else
                            FTxtTextoCor(StatusTxt, wStatus, Color.Yellow)
                        End If
                    End If
                    Exit Sub
                ElseIf (wColumnName = "url" And wUrl <> "") Or wArquivoLocal = "" Then
                    Try
                        BoletoPbx.Load(wUrl)
                    Catch ex As Exception
                        Dim aUrl As String() = wUrl.Split(".")
                        Dim aArquivoLocal As String() = wArquivoLocal.Split(".")
                        FMsg($"Erro: {Err.Description}", MessageBoxIcon.Exclamation)
                        ' A re-upload is offered only when the extension after the last "."
                        ' matches, ignoring case. For example, ".../a.JPEG" matches "C:\x\a.jpeg",
                        ' but a ".png" URL does not match a ".jpeg" file.
                        If PodeFazerUploadDeImagemNaoEncontradaNaHospedagem And wArquivoLocal <> "" _
                            And aUrl(aUrl.Count - 1).ToLower = aArquivoLocal(aArquivoLocal.Count - 1).ToLower Then
                            If FYesNo("Não foi possível acessar a imagem na hospedagem{0}{0}Deseja tentar novo upload?") = DialogResult.Yes Then
                                cEPR = New EPR(1)
                                wStatus = FFtpUpLoadFile(cEPR, wArquivoLocal, wUrl.Replace(cEPR.ImgSrc, ""), True)
                                If FSemErrosAlertas(wStatus) Then
                                    Try
                                        BoletoPbx.Load(wUrl)
                                    Catch exx As Exception
                                        FTxtTextoCor(StatusTxt, Err.Description, Color.Yellow)
                                    End Try
                                Else
                                    FTxtTextoCor(StatusTxt, wStatus, Color.Yellow)
                                End If
                            End If
                        Else
                            FTxtTextoCor(StatusTxt, Err.Description, Color.Yellow)
                        End If
                    End Try
                ElseIf wColumnName <> "url" And wArquivoLocal <> "" Or
                    wUrl = "" Then
                    ' Only a local image gets rotation and the mouse-click handler. Web images
                    ' leave both off.
                    BoletoPbx.Load(wArquivoLocal)
                    GirarBtn.Visible = True
                    AddHandler BoletoPbx.MouseClick, AddressOf BoletoPbx_MouseClick
                End If
                BoletoPbx.BringToFront()
                BoletoPbx.Visible = True
            End If
            ' A row with no QRU clears the call details; otherwise they are enabled for editing.
            ExibirDadosDaCorrida(If(wQru = 0, EAcao.Inicializar, EAcao.Habilitar))
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

End Class
