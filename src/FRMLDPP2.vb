' Windows form that reads a Febraban 240-position payment return file chosen by the user, checks
' its file header, lots, segments and trailers, and applies the returned occurrence codes to the
' matching TB_LDP lançamentos. Load reads the permission and occurrence settings, then
' VerificarArquivos loops over file picks: it renames each file to a standard name, parses it into
' lSegmentoPagamento and lLancamentos, and hands over to VerificarPagamentos. That method loads
' the lançamentos into DvwPagamentos and annotates each row. Only after the user confirms does
' ProcessarPagamentos send one transactional batch of guarded updates. Files end up in Outros,
' Processados or Transmitidos subfolders beside the chosen one.
Imports System.Data.SqlClient

Public Class FRMLDPP2

    ''' <summary>
    ''' cCFJ is first looked up by the header's account number and otherwise built from a TB_CTA row
    ''' found by bank, agency and account; its Banco selects the per-bank occurrence setting when
    ''' standardized occurrences are off.
    ''' </summary>
    Dim cCTA As CTA, cCFJ As CFJ
    Dim fi As IO.FileInfo
    Dim sr As IO.StreamReader
    ''' <summary>
    ''' Parsed from the first line only, so the header status and bank can be checked before the
    ''' full file header is parsed.
    ''' </summary>
    Dim trs As Pagamentos.Febraban.TipoDeRegistroSegmento
    Dim wHeaderArquivo As Pagamentos.Febraban.HeaderArquivo
    Dim wHeaderLote As Pagamentos.Febraban.HeaderLote
    Dim wSegmentoPagamento As Pagamentos.Febraban.SegmentoPagamento
    Dim wSegmentoA As Pagamentos.Febraban.SegmentoA
    Dim wSegmentoB As Pagamentos.Febraban.SegmentoB
    Dim wSegmentoJ As Pagamentos.Febraban.SegmentoJ
    Dim wSegmentoJ52 As Pagamentos.Febraban.SegmentoJ52
    Dim wSegmentoN_TributosSemCodigoDeBarras As Pagamentos.Febraban.SegmentoN_TributosSemCodigoDeBarras
    Dim wSegmentoN1_GPS As Pagamentos.Febraban.SegmentoN1_GPS
    Dim wSegmentoN2_DARF As Pagamentos.Febraban.SegmentoN2_DARF
    Dim wSegmentoN3_SIMPLES As Pagamentos.Febraban.SegmentoN3_SIMPLES
    Dim wSegmentoN4_GARE As Pagamentos.Febraban.SegmentoN4_GARE
    Dim wSegmentoN5_IPVA As Pagamentos.Febraban.SegmentoN5_IPVA
    Dim wSegmentoN6_DPVAT As Pagamentos.Febraban.SegmentoN6_DPVAT
    Dim wSegmentoN7_LICENCIAMENTO As Pagamentos.Febraban.SegmentoN7_LICENCIAMENTO
    Dim wSegmentoO_ContasTributosComCodigoDeBarras As Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras
    Dim wSegmentoZ As Pagamentos.Febraban.SegmentoZ
    Dim wTrailerLote As Pagamentos.Febraban.TrailerLote
    Dim wTrailerArquivo As Pagamentos.Febraban.TrailerArquivo
    ''' <summary>
    ''' Payments from A, J, N and O segments whose occurrence code was found above index 0 in
    ''' lOcorrencias; cleared at every file pick and read by ProcessarPagamentos.
    ''' </summary>
    Dim lSegmentoPagamento As New List(Of Pagamentos.Febraban.SegmentoPagamento)
    ''' <summary>
    ''' Comma-separated code lists from the occurrence settings, consulted only when standardized
    ''' occurrences are off: expected rejections, and codes that keep a situation-7 payment
    ''' confirmation from being flagged as already processed.
    ''' </summary>
    Dim aRejeicoesPrevistas() As String, aRejeicoesSituacao7Excluir() As String
    ''' <summary>
    ''' wQtRd and wQtPfj count RD and PFJ documents so a file must hold exactly one of the two
    ''' kinds; wTipoRegistro is the digit at position 8 of a record and wSegmento the letter at
    ''' position 14.
    ''' </summary>
    Dim wQtRd As Integer, wQtPfj As Integer, wRegistro As String, wTipoRegistro As UInteger, wSegmento As String
    ''' <summary>
    ''' wQtRegistros is the running record number, starting at 1 for the file header, so it serves
    ''' as the line number in Erros and must equal the file trailer's record count; wErros holds the
    ''' messages and wRegistrosComErro their count.
    ''' </summary>
    Dim wQtRegistros As Integer, wErros As String, wRegistrosComErro As UInteger
    ''' <summary>
    ''' Per-lot counters reset at each lot header: wQtPagamentos counts records (2 for the lot
    ''' header and trailer plus one per segment) and wVrPagamentos sums the amounts of A, J, N and O
    ''' segments; wQtLotes counts valid lot headers across the file.
    ''' </summary>
    Dim wCodigoLote As Integer, wQtPagamentos As Integer, wVrPagamentos As Decimal, wQtLotes As Integer
    Dim wSelect As String, wCopia As Integer, wArquivoAtual As String
    Dim wArquivoRetorno As String
    ''' <summary>
    ''' The Outros, Processados and Transmitidos targets are derived from the standard name and
    ''' recomputed for every copy number tried.
    ''' </summary>
    Dim wPastaOutros As String, wArquivoOutros As String, wPastaProcessados As String, wArquivoProcessado As String, wPastaTransmitidos As String, wArquivoTransmitido As String
    Dim wPastaRetorno As String, wPastaProcessado As String, wPastaTransmitido As String
    Dim wLancamento As UInteger, wDataPrevista As Date, wEfetivacao As Date, wValorPrevisto As Decimal, wVrEfetivacao As Decimal, wOcorrencias As String, wAlertas As Integer
    ''' <summary>
    ''' wRejeicoes and wAlertas block processing, wRejeicoesPrevistas only adds a warning, and
    ''' wSituacaoNaoPrevista blocks the commit in ProcessarPagamentos.
    ''' </summary>
    Dim wRejeicoes As Integer, wRejeicoesPrevistas As Integer, wSituacaoNaoPrevista As Integer, wSituacao As Integer, wNovaSituacao As Integer, wObsProcessamento As String
    Dim wNaoEncontrados As String, wNaoPrevisto As String, wUpdateLdp As String, wUpdate As String, wAlteracoes As String, wStatusUpdate As Integer
    Dim PodeCreditarEmConta As Boolean
    ''' <summary>
    ''' lOcorrencias holds the occurrence codes; its index is shared with lLancamentos and, in
    ''' standardized mode, with lOcorrenciasPrevistas, whose entries are "code-description" text.
    ''' lOcorrenciaNaoPrevista collects each unlisted code once.
    ''' </summary>
    Dim aOcorrencias() As String, lOcorrencias As New List(Of String),
        lOcorrenciasPrevistas As New List(Of String), lOcorrenciaNaoPrevista As New List(Of String), iOcorrencias As Integer
    Dim aAgendamentos() As String, aPagamentos() As String, aDevolucoes() As String, wLdpAgendamentos As String, wLdpPagamentos As String, wLdpRejeicoes As String
    Private Enum EOcorrencia
        NaoPrevista
        Agendamento
        Pagamento
        Devolucao
        Rejeicao
    End Enum
    ''' <summary>
    ''' lLancamentos runs parallel to lOcorrencias: entry i holds a comma-separated list of
    ''' lançamento numbers returned with code i, later placed in an SQL IN clause; e.g. code at
    ''' index 3 returned for 101 and then 205 gives "101, 205".
    ''' </summary>
    Dim wOcorrencia As Integer, iOcorrencia As Integer, lLancamentos As New List(Of String)
    ''' <summary>
    ''' These two codes drive the moves from situation 4 to 6 and from 6 to 7 in
    ''' ProcessarPagamentos.
    ''' </summary>
    Dim cAgendamentoConfirmado As String = "BD", cPagamentoConfirmado As String = "00"
    ''' <summary>
    ''' Situation written for situation-6 rows rejected with a listed code in the non-standardized
    ''' path.
    ''' </summary>
    Dim wNovaSituacaoRejeicoesPagamentos As Integer
    ''' <summary>
    ''' Chooses between code lists configured with descriptions and "(liberar)"/"(excluir)"
    ''' suffixes, and the per-bank code setting combined with the hard-coded code tables.
    ''' </summary>
    Dim UtilizarOcorrenciasPadronizadas As Boolean
    Dim lLancamentosN As New List(Of Integer)

    Private Sub FRMLDPP2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(DvwPagamentos)

            ' The form runs as an MDI child; Enter starts the file check and Esc closes it.
            MdiParent = MDIPrincipal : AcceptButton = VerificarArquivosBtn : CancelButton = SairBtn
            ' PagamentosTxt is laid over the grid area and shown only to list the errors of a
            ' refused file.
            PagamentosTxt.Location = New Point(12, 12) : PagamentosTxt.Size = New Size(860, 508) : PagamentosTxt.Visible = False

            Text = Name & " - Processar RETORNO"
            ' Restores the form's saved layout and returns the last return folder, which
            ' VerificarArquivos uses as the dialog's start folder only when it contains a
            ' backslash.
            wPastaRetorno = FFrmLoadWLS(Me, True, True)
            FTxtReadOnly(StatusTxt, True, False, True, True, True)

            ' Either permission 6 or the named permission lets the form run; without both it
            ' closes after the message below, once the occurrence settings have been read.
            PodeCreditarEmConta = FPermitido(6) Or FPermissaoPara("FRMLDPP2-pode creditar em conta")

            ' In standardized mode each configured entry's text before its first hyphen becomes
            ' the code at the same index, and "Selecione" is inserted first so index 0 never holds
            ' a real code; e.g. "XY-texto (excluir)" yields "XY".
            UtilizarOcorrenciasPadronizadas = FBoolean(FOcrSelect("FRMLDPP2-utilizar ocorrências em JalviRen.dbo.TB_OCR"))
            If UtilizarOcorrenciasPadronizadas Then
                lOcorrenciasPrevistas = FOcrList("Pagamentos/Retorno/Ocorrências/Rejeições previstas", "DIVERSOS", "JalviRen")
                lOcorrenciasPrevistas.Insert(0, "Selecione")
                If lOcorrenciasPrevistas.Count > 0 Then
                    For iOcorrencias = 0 To lOcorrenciasPrevistas.Count - 1
                        lOcorrencias.Add(lOcorrenciasPrevistas(iOcorrencias).Split("-"c)(0))
                    Next
                End If
            End If
            If PodeCreditarEmConta = False Then
                FSemErrosAlertas("Você não permissão para realizar esta tarefa", "") : Close() : Exit Sub
            End If

            ' An empty setting splits into one empty item; both arrays are read only in the
            ' non-standardized path.
            aRejeicoesPrevistas = FTexto(FOcrSelect("Pagamentos/Retorno/Ocorrências/Rejeições previstas"), 0).Split(","c)
            aRejeicoesSituacao7Excluir = FTexto(FOcrSelect("Pagamentos/Retorno/Ocorrências/Rejeições situação 7 excluir"), 0).Split(","c)
            ' 5 is the default handed to FInteiroDefault when the setting gives no usable number.
            wNovaSituacaoRejeicoesPagamentos = CInt(FInteiroDefault(FInteiro(FOcrSelect("FRMLDPP2-Nova situação para rejeições de pagamentos")), 5))


            PagamentosTxt.Visible = False
            ' The dialog accepts any extension; VerificarArquivos itself refuses everything but
            ' .ret and .txt.
            With Ofd
                .AddExtension = True : .CheckFileExists = True : .CheckPathExists = True : .RestoreDirectory = True
                .Filter = "Arquivos de retorno de pagamentos|*.*" : .Title = "JalviRen - selecione o arquivo a ser processado"
                .FileName = ""
            End With
            ' The file loop starts right away, so the form opens straight into the file dialog.
            VerificarArquivos()


            FOcrSelect("")

        Catch ex As Exception : FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Restarts the file loop, e.g. after a refused file ended it.
    ''' </summary>
    Private Sub VerificarArquivosBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificarArquivosBtn.Click
        VerificarArquivos()
    End Sub

    ''' <summary>
    ''' Loops over file picks until the dialog is cancelled, a file has errors, or
    ''' VerificarPagamentos returns False; each pass checks one file from header to trailer and
    ''' fills lSegmentoPagamento and lLancamentos for VerificarPagamentos.
    ''' </summary>
    Private Sub VerificarArquivos()
        Try
            While True
                ' State from the previous pick is dropped; wInformacoesTitulos marks a file
                ' containing a lot whose operation is "I".
                lSegmentoPagamento.Clear() : Ofd.FileName = "" : Dim wInformacoesTitulos As Boolean = False

                DvwPagamentos.Visible = False
                If wPastaRetorno.Contains("\") Then Ofd.InitialDirectory = wPastaRetorno
                If Ofd.ShowDialog() <> DialogResult.OK Then Exit While

                ' Lower-casing makes the folder and extension tests case-insensitive and lets the
                ' generated name, built from this folder, compare equal to a file already renamed;
                ' e.g. c:\ret\a.ret gives the folder c:\ret.
                wArquivoAtual = Ofd.FileName.ToLower().Replace("/", "\") : wPastaRetorno = wArquivoAtual.Substring(0, wArquivoAtual.LastIndexOf("\"))

                ' A substring test, so any path containing these folder names is refused, which
                ' keeps already sorted files from being picked up again.
                If wArquivoAtual.Contains("\outros") Or wArquivoAtual.Contains("\processados") Or wArquivoAtual.Contains("\transmitidos") Then
                    FSemErrosAlertas("Não é permitido processar arquivos nesta pasta", "") : Continue While
                End If
                ' The three subfolders are created next to the chosen file before any move or
                ' rename targets them.
                If IO.Directory.Exists(wPastaRetorno & "\Outros") = False Then IO.Directory.CreateDirectory(wPastaRetorno & "\Outros")
                If IO.Directory.Exists(wPastaRetorno & "\Processados") = False Then IO.Directory.CreateDirectory(wPastaRetorno & "\Processados")
                If IO.Directory.Exists(wPastaRetorno & "\Transmitidos") = False Then IO.Directory.CreateDirectory(wPastaRetorno & "\Transmitidos")

                ' Other extensions are moved to Outros without being read.
                If Not wArquivoAtual.EndsWith(".ret") And Not wArquivoAtual.EndsWith(".txt") Then
                    FTxtTextoCor(StatusTxt, "Só serão considerados arquivos .RET e .TXT", Color.Yellow, True) : MoverParaPastaOutros(wArquivoAtual) : Continue While
                End If

                ' An open reader holds the file, so it is closed before any rename or move below.
                sr = New IO.StreamReader(Ofd.FileName)
                wRegistro = sr.ReadLine() : trs = New Pagamentos.Febraban.TipoDeRegistroSegmento(wRegistro)

                If trs.StatusRegistro = 0 Then
                    sr.Close() : FMsg("Arquivo com problemas (header com erro)", MessageBoxIcon.Exclamation) : Continue While
                End If
                ' Only these five bank numbers are accepted; any other is reported zero-padded to
                ' three digits.
                If Not {Publico.EBancoNumero.DoBrasil, Publico.EBancoNumero.Santander, Publico.EBancoNumero.Cef, Publico.EBancoNumero.Bradesco, Publico.EBancoNumero.Itau}.Contains(CType(trs.Banco, Publico.EBancoNumero)) Then
                    sr.Close() : FMsg("Banco não configurado: " & FValorZ(trs.Banco, 3, 0), MessageBoxIcon.Exclamation) : Continue While
                End If

                wHeaderArquivo = New Pagamentos.Febraban.HeaderArquivo(wRegistro)

                If wHeaderArquivo.StatusRegistro = 0 Then
                    sr.Close() : FMsg("Este arquivo não é de PAGAMENTOS ou está danificado", MessageBoxIcon.Exclamation) : Continue While
                End If

                ' When the company is not found by the header account, the account is searched in
                ' TB_CTA by the header's bank, agency and account numbers, placed directly into
                ' the query text.
                cCFJ = New CFJ(CInt(wHeaderArquivo.Conta), True)
                If cCFJ.StatusLeitura = 0 Then
                    wSelect = String.Format("select top 1 * from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaBcoCodigo={0} and CtaAgencia={1} and CtaBcoConta={2}", wHeaderArquivo.Banco, wHeaderArquivo.Agencia, wHeaderArquivo.Conta)
                    cCTA = New CTA(wSelect)
                    If cCTA.StatusLeitura = 0 Then sr.Close() : FMsg(String.Format("Banco {0} Agência {1} Conta {2}: Inexistente", wHeaderArquivo.Banco, wHeaderArquivo.Agencia, wHeaderArquivo.Conta), MessageBoxIcon.Exclamation) : Continue While
                    cCFJ = New CFJ(cCTA)
                End If

                ' Without standardized occurrences the code list is the per-bank setting; a
                ' setting without any comma splits into one item and is treated as not configured.
                If UtilizarOcorrenciasPadronizadas = False Then
                    aOcorrencias = FOcrSelect(String.Format("Pagamentos/Retorno/Ocorrências/Banco {0}", cCFJ.Banco)).Split(","c)
                    If aOcorrencias.Length = 1 Then sr.Close() : FMsg(String.Format("Falta configurar os códigos de ocorrências para o banco {0}", cCFJ.Banco), MessageBoxIcon.Exclamation) : Continue While
                    lOcorrencias.Clear()
                    lOcorrencias.AddRange(aOcorrencias)
                End If

                ' Copy numbers start at 1 and rise until the name is free in the folder and in all
                ' three subfolders.
                wCopia = 1

                While True
                    'o nome gerado a partir da data-hora do arquivo recebido pode já existir em outra pasta;
                    'neste caso, acrescentar um número de cópia ao nome
                    '2019-08-01 - começo a guardar os arquivos de retorno com um formato padronizado
                    'YYYYMMDD.HHNNSS.BCO.AGENCIA.CONTA.TIPO.COP.ext
                    'TIPO DE ARQUIVO 
                    '1 PARA REMESSA (rem)
                    '2 PARA RETORNO (ret)
                    'COP NUMERO DE COPIA 
                    wOcorrencias = Format(wHeaderArquivo.Geracao, "yyyyMMdd.HHmmss")
                    ' E.g. bank 1, agency 1234, account 5678, type 2 and copy 1 give
                    ' "<timestamp>.1.1234.000000005678.2.001.ret"; type 1 maps to .rem and any
                    ' type other than 1 or 2 to .txt.
                    wArquivoRetorno = String.Format("{0}\{1}.{2}.{3}.{4}.{5}.{6}.{7}", wPastaRetorno, wOcorrencias, wHeaderArquivo.Banco, wHeaderArquivo.Agencia,
                                                    FPadLeft(wHeaderArquivo.Conta, 12, 0), wHeaderArquivo.TipoArquivo,
                                                    FPadLeft(wCopia, 3, 0), If(wHeaderArquivo.TipoArquivo = 1, "rem", If(wHeaderArquivo.TipoArquivo = 2, "ret", "txt")))

                    ' The same name placed in each subfolder, used both for the uniqueness test
                    ' and as the later move targets.
                    wArquivoOutros = wArquivoRetorno.Insert(wArquivoRetorno.LastIndexOf("\"), "\Outros")
                    wArquivoProcessado = wArquivoRetorno.Insert(wArquivoRetorno.LastIndexOf("\"), "\Processados")
                    wArquivoTransmitido = wArquivoRetorno.Insert(wArquivoRetorno.LastIndexOf("\"), "\Transmitidos")

                    'Se o arquivo já está com o nome correto...
                    If wArquivoRetorno = wArquivoAtual Then Exit While
                    'Se o arquivo ainda não está com o nome correto mas já existe uma cópia com o mesmo nome, tentar novamente com um número de cópia superior
                    If Not IO.File.Exists(wArquivoRetorno) And Not IO.File.Exists(wArquivoOutros) And Not IO.File.Exists(wArquivoProcessado) And Not IO.File.Exists(wArquivoTransmitido) Then
                        sr.Close()
                        Rename(wArquivoAtual, wArquivoRetorno) : Ofd.FileName = wArquivoRetorno : Exit While
                    End If
                    wCopia += 1
                End While
                ' After a rename the outer loop restarts with a cleared dialog, so a file is read
                ' past this point only when picked again under its standard name.
                If wArquivoRetorno <> wArquivoAtual Then Continue While

                '2019-08-01
                If wHeaderArquivo.TipoArquivo <> Pagamentos.Febraban.EArquivoTipo.RetornoDePagamentos Then
                    ' Only return-of-payments files continue; any other type is moved to Outros
                    ' with a message.
                    sr.Close() : MoverParaPastaOutros(wArquivoRetorno, "Este arquivo não é RETORNO DE PAGAMENTOS") : Continue While
                End If

                ' A False result ends the whole loop, not only this file.
                If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub

                ' Counters restart for each file; wQtRegistros starts at 1 because the file header
                ' was already read.
                FFrmWait(Me) : wRegistrosComErro = 0 : wQtPagamentos = 0 : wVrPagamentos = 0 : wQtRegistros = 1 : wCodigoLote = 0 : wQtLotes = 0 : wErros = "" : wQtPfj = 0 : wQtRd = 0
                lLancamentos.Clear() : lOcorrenciaNaoPrevista.Clear()
                ' One empty slot per code keeps lLancamentos indexable by the same positions as
                ' lOcorrencias.
                For i As Integer = 0 To lOcorrencias.Count - 1 : lLancamentos.Add("") : Next

                ' Validation errors never stop the scan; they are collected through Erros so one
                ' pass reports all faulty records found, unless an "I" lot ends the reading early.
                While Not sr.EndOfStream And wHeaderArquivo.TipoArquivo = Pagamentos.Febraban.EArquivoTipo.RetornoDePagamentos
                    ' A fresh LDP per record, loaded only to enrich the unlisted-code message of a
                    ' segment A.
                    Dim wLdp As New LDP
                    wRegistro = sr.ReadLine()
                    wQtRegistros += 1 : FTxtTextoCor(StatusTxt, String.Format("Processando registro {0}", wQtRegistros), Color.Yellow, True)

                    If wRegistro.Length <> 240 Then Erros(String.Format("Registro com {0} posições (o correto seria 240)", wRegistro.Length)) : Continue While

                    ' Position 8 (index 7) holds the record type; a non-digit is reported and the
                    ' record skipped.
                    If UInteger.TryParse(wRegistro.Substring(7, 1), wTipoRegistro) = False Then Erros(String.Format("Tipo de registro não previsto ({0})", wRegistro.Substring(7, 1))) : Continue While

                    If Not {Pagamentos.Febraban.ETipoRegistro.HeaderArquivo, Pagamentos.Febraban.ETipoRegistro.HeaderLote, Pagamentos.Febraban.ETipoRegistro.Segmentos,
                            Pagamentos.Febraban.ETipoRegistro.TrailerLote, Pagamentos.Febraban.ETipoRegistro.TrailerArquivo}.Contains(CType(wTipoRegistro, Pagamentos.Febraban.ETipoRegistro)) Then Erros(String.Format("Tipo de registro não previsto ({0})", wTipoRegistro)) : Continue While

                    ' The first file header was consumed before this loop, so any further one is
                    ' an error.
                    If wTipoRegistro = Pagamentos.Febraban.ETipoRegistro.HeaderArquivo Then
                        Erros("Arquivo com mais de um HEADER")

                    ElseIf wTipoRegistro = Pagamentos.Febraban.ETipoRegistro.HeaderLote Then
                        ' The 2 added below accounts for the lot header and trailer, so a lot with
                        ' three A and three B segments must report 8 records.
                        wCodigoLote = 0 : wQtPagamentos = 0 : wVrPagamentos = 0
                        wHeaderLote = New Pagamentos.Febraban.HeaderLote(wRegistro)
                        If wHeaderLote.StatusRegistro = 1 Then
                            wCodigoLote = wHeaderLote.Lote : wQtLotes += 1 : wQtPagamentos += 2
                            ' Operation "I" marks a file of title information: reading stops here
                            ' and the file is later moved to Outros.
                            If wHeaderLote.Operacao = "I" Then wInformacoesTitulos = True : Exit While
                        Else
                            Erros("Lote com erro")
                        End If

                    ElseIf wTipoRegistro = Pagamentos.Febraban.ETipoRegistro.TrailerLote Then
                        wTrailerLote = New Pagamentos.Febraban.TrailerLote(wRegistro, 18)
                        ' A zero trailer total is replaced by the computed sum, so only a nonzero
                        ' total is really compared.
                        If CDbl(wTrailerLote.VrPagamentos) = 0 Then wTrailerLote.VrPagamentos = wVrPagamentos
                        ' And binds tighter than Or, so the value test fails only when the trailer
                        ' total differs from both the sum and the sum times 100; e.g. a sum of
                        ' 12.34 matches a trailer of 12.34 or 1234. The record count must match
                        ' exactly.
                        If wTrailerLote.StatusRegistro = 0 Or wTrailerLote.QtPagamentos <> wQtPagamentos Or (wTrailerLote.VrPagamentos <> wVrPagamentos) And (wTrailerLote.VrPagamentos <> wVrPagamentos * 100) Then Erros("Trailer do lote com erro")

                    ElseIf wTipoRegistro = Pagamentos.Febraban.ETipoRegistro.TrailerArquivo Then
                        wTrailerArquivo = New Pagamentos.Febraban.TrailerArquivo(wRegistro)
                        ' The trailer may declare more lots than were counted but not fewer, while
                        ' its record count must equal wQtRegistros, which by now includes the
                        ' trailer itself.
                        If wTrailerArquivo.StatusRegistro = 0 Or wTrailerArquivo.QtLotes < wQtLotes Or wTrailerArquivo.QtRegistros <> wQtRegistros Then Erros("Trailer do arquivo com erro")

                    ElseIf wTipoRegistro = Pagamentos.Febraban.ETipoRegistro.Segmentos Then
                        ' Position 14 (index 13) holds the segment letter; only A, B, J, N, O and
                        ' Z are handled.
                        wSegmento = wRegistro.Substring(13, 1)
                        If Array.IndexOf(New String() {"A", "B", "J", "N", "O", "Z"}, wSegmento) = -1 Then
                            Erros(String.Format("Segmento não previsto: {0}", wSegmento)) : Continue While
                        End If

                        If wSegmento = "A" Then
                            wSegmentoA = New Pagamentos.Febraban.SegmentoA(wRegistro)
                            If wSegmentoA.StatusRegistro = 0 Then
                                Erros("Pagamento com erro") : Continue While
                            End If

                            ' TipoDocumento, TipoLancamento and Lancamento tested below are read
                            ' from this object, built from SeuNumero alone; the other fields are
                            ' copied from segment A.
                            wSegmentoPagamento = New Pagamentos.Febraban.SegmentoPagamento(wSegmentoA.SeuNumero)
                            With wSegmentoPagamento
                                .Pagamento = wSegmentoA.Pagamento
                                .Efetivacao = wSegmentoA.Efetivacao
                                .VrPagamento = wSegmentoA.VrPagamento
                                .VrEfetivacao = wSegmentoA.VrEfetivacao
                                ' Only segment A trims the code; the J, N and O branches compare
                                ' it as read.
                                .Ocorrencias = wSegmentoA.Ocorrencias.Trim()
                            End With

                            wQtPagamentos += 1 : wVrPagamentos += wSegmentoA.VrPagamento

                            ' Index 0 is never accepted: in standardized mode it is the
                            ' "Selecione" placeholder, and -1 means the code is not listed.
                            iOcorrencia = lOcorrencias.IndexOf(wSegmentoPagamento.Ocorrencias)
                            ' Only PFJ or RD documents of type LC with a positive lançamento
                            ' count; accepted ones join lSegmentoPagamento and their number is
                            ' appended to the list of their code, anything else is an error.
                            If {"PFJ", "RD"}.Contains(wSegmentoPagamento.TipoDocumento) And {"LC"}.Contains(wSegmentoPagamento.TipoLancamento) And wSegmentoPagamento.Lancamento > 0 Then
                                If iOcorrencia > 0 Then
                                    lSegmentoPagamento.Add(wSegmentoPagamento)
                                    lLancamentos(iOcorrencia) &= If(lLancamentos(iOcorrencia) <> "", ", ", "") & wSegmentoPagamento.Lancamento
                                Else
                                    If Not lOcorrenciaNaoPrevista.Contains(wSegmentoPagamento.Ocorrencias) Then lOcorrenciaNaoPrevista.Add(wSegmentoPagamento.Ocorrencias)
                                    ' For an unlisted code the lançamento is recovered from a
                                    ' reference such as "RD 12 LC 345": " LC " becomes "|", the
                                    ' split gives "RD 12" and "345", and 345 loads the LDP so the
                                    ' message can show its prefix, value and situation.
                                    If wSegmentoPagamento.SeuNumero.Contains("RD ") And wSegmentoPagamento.SeuNumero.Contains(" LC ") Then
                                        Dim w_RD_LC() As String = wSegmentoPagamento.SeuNumero.Replace(" LC ", "|").Split("|"c)
                                        If UInteger.TryParse(w_RD_LC(1), wLdp.Lancamento) Then wLdp = New LDP(wLdp.Lancamento)
                                    End If
                                    If wLdp.StatusLeitura = 1 Then
                                        Erros(String.Format("{0} PREF {1} {2} SIT {3}  / ocorrência: {4} não prevista", wSegmentoPagamento.SeuNumero, Format(wLdp.Prefixo, "#000"), FdecimalMask(wLdp.Valor, True, True, 0), wLdp.Situacao, wSegmentoPagamento.Ocorrencias))
                                    Else
                                        Erros(String.Format("{0} / ocorrência: {1} não prevista", wSegmentoPagamento.SeuNumero, wSegmentoPagamento.Ocorrencias))
                                    End If
                                End If
                                ' RD and PFJ are counted even for unlisted codes, feeding the
                                ' mixed-kind test after the loop.
                                If wSegmentoPagamento.TipoDocumento = "RD" Then wQtRd += 1
                                If wSegmentoPagamento.TipoDocumento = "PFJ" Then wQtPfj += 1
                            Else
                                Erros("Tipo de documento não previsto")
                            End If
                        End If
                        ' B, J-52 and Z records add no payment; they only count toward the lot's
                        ' record total.
                        If wSegmento = "B" Then
                            wSegmentoB = New Pagamentos.Febraban.SegmentoB(wRegistro)
                            If wSegmentoB.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While
                            wQtPagamentos += 1
                        End If
                        If wSegmento = "J" Then
                            ' "52" at positions 18-19 (indexes 17-18) selects the J-52 layout
                            ' instead of a plain J.
                            If wRegistro.Substring(17, 2) = "52" Then
                                wSegmentoJ52 = New Pagamentos.Febraban.SegmentoJ52(wRegistro)
                                If wSegmentoJ52.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While
                                wQtPagamentos += 1
                            Else
                                wSegmentoJ = New Pagamentos.Febraban.SegmentoJ(wRegistro)

                                If wSegmentoJ.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While

                                wSegmentoPagamento = New Pagamentos.Febraban.SegmentoPagamento(wSegmentoJ.SeuNumero)
                                With wSegmentoPagamento
                                    .Pagamento = wSegmentoJ.Pagamento
                                    ' A plain J has no separate effective date or value, so the
                                    ' payment date and amount fill both; N and O below do the
                                    ' same.
                                    .Efetivacao = wSegmentoJ.Pagamento
                                    .VrPagamento = wSegmentoJ.VrPagamento
                                    .VrEfetivacao = wSegmentoJ.VrPagamento
                                    .Ocorrencias = wSegmentoJ.Ocorrencias
                                End With

                                wQtPagamentos += 1 : wVrPagamentos += wSegmentoJ.VrPagamento

                                iOcorrencia = lOcorrencias.IndexOf(wSegmentoPagamento.Ocorrencias)
                                ' Same acceptance rule as segment A, without the LDP lookup for
                                ' unlisted codes.
                                If {"PFJ", "RD"}.Contains(wSegmentoPagamento.TipoDocumento) And {"LC"}.Contains(wSegmentoPagamento.TipoLancamento) And wSegmentoPagamento.Lancamento > 0 Then
                                    If iOcorrencia > 0 Then
                                        lSegmentoPagamento.Add(wSegmentoPagamento)
                                        lLancamentos(iOcorrencia) &= If(lLancamentos(iOcorrencia) <> "", ", ", "") & wSegmentoPagamento.Lancamento
                                    Else
                                        If Not lOcorrenciaNaoPrevista.Contains(wSegmentoPagamento.Ocorrencias) Then lOcorrenciaNaoPrevista.Add(wSegmentoPagamento.Ocorrencias)
                                        Erros(String.Format("{0} / ocorrência: {1} não prevista", wSegmentoPagamento.SeuNumero, wSegmentoPagamento.Ocorrencias))
                                    End If
                                    If wSegmentoPagamento.TipoDocumento = "RD" Then wQtRd += 1
                                    If wSegmentoPagamento.TipoDocumento = "PFJ" Then wQtPfj += 1
                                Else
                                    Erros("Tipo de documento não previsto")
                                End If
                            End If
                        End If

                        If wSegmento = "N" Then
                            wSegmentoN_TributosSemCodigoDeBarras = New Pagamentos.Febraban.SegmentoN_TributosSemCodigoDeBarras(wRegistro)
                            If wSegmentoN_TributosSemCodigoDeBarras.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While
                            wSegmentoPagamento = New Pagamentos.Febraban.SegmentoPagamento(wSegmentoN_TributosSemCodigoDeBarras.SeuNumero)
                            With wSegmentoPagamento
                                .Pagamento = wSegmentoN_TributosSemCodigoDeBarras.Pagamento
                                .Efetivacao = wSegmentoN_TributosSemCodigoDeBarras.Pagamento
                                .VrPagamento = wSegmentoN_TributosSemCodigoDeBarras.VrPagamento
                                .VrEfetivacao = wSegmentoN_TributosSemCodigoDeBarras.VrPagamento
                                .Ocorrencias = wSegmentoN_TributosSemCodigoDeBarras.Ocorrencias
                            End With

                            wQtPagamentos += 1 : wVrPagamentos += wSegmentoN_TributosSemCodigoDeBarras.VrPagamento

                            iOcorrencia = lOcorrencias.IndexOf(wSegmentoPagamento.Ocorrencias)
                            If {"PFJ", "RD"}.Contains(wSegmentoPagamento.TipoDocumento) And {"LC"}.Contains(wSegmentoPagamento.TipoLancamento) And wSegmentoPagamento.Lancamento > 0 Then
                                If iOcorrencia > 0 Then
                                    lSegmentoPagamento.Add(wSegmentoPagamento)
                                    lLancamentos(iOcorrencia) &= If(lLancamentos(iOcorrencia) <> "", ", ", "") & wSegmentoPagamento.Lancamento
                                Else
                                    If Not lOcorrenciaNaoPrevista.Contains(wSegmentoPagamento.Ocorrencias) Then lOcorrenciaNaoPrevista.Add(wSegmentoPagamento.Ocorrencias)
                                    Erros(String.Format("{0} / ocorrência: {1} não prevista", wSegmentoPagamento.SeuNumero, wSegmentoPagamento.Ocorrencias))
                                End If
                                If wSegmentoPagamento.TipoDocumento = "RD" Then wQtRd += 1
                                If wSegmentoPagamento.TipoDocumento = "PFJ" Then wQtPfj += 1
                            Else
                                Erros("Tipo de documento não previsto")
                            End If
                        End If

                        ' O segments follow the same acceptance rule as A, J and N.
                        If wSegmento = "O" Then
                            wSegmentoO_ContasTributosComCodigoDeBarras = New Pagamentos.Febraban.SegmentoO_ContasTributosComCodigoDeBarras(wRegistro)
                            If wSegmentoO_ContasTributosComCodigoDeBarras.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While
                            wSegmentoPagamento = New Pagamentos.Febraban.SegmentoPagamento(wSegmentoO_ContasTributosComCodigoDeBarras.SeuNumero)
                            With wSegmentoPagamento
                                .Pagamento = wSegmentoO_ContasTributosComCodigoDeBarras.Pagamento
                                .Efetivacao = wSegmentoO_ContasTributosComCodigoDeBarras.Pagamento
                                .VrPagamento = wSegmentoO_ContasTributosComCodigoDeBarras.VrPagamento
                                .VrEfetivacao = wSegmentoO_ContasTributosComCodigoDeBarras.VrPagamento
                                .Ocorrencias = wSegmentoO_ContasTributosComCodigoDeBarras.Ocorrencias
                            End With

                            wQtPagamentos += 1 : wVrPagamentos += wSegmentoO_ContasTributosComCodigoDeBarras.VrPagamento

                            iOcorrencia = lOcorrencias.IndexOf(wSegmentoPagamento.Ocorrencias)
                            If {"PFJ", "RD"}.Contains(wSegmentoPagamento.TipoDocumento) And {"LC"}.Contains(wSegmentoPagamento.TipoLancamento) And wSegmentoPagamento.Lancamento > 0 Then
                                If iOcorrencia > 0 Then
                                    lSegmentoPagamento.Add(wSegmentoPagamento)
                                    lLancamentos(iOcorrencia) &= If(lLancamentos(iOcorrencia) <> "", ", ", "") & wSegmentoPagamento.Lancamento
                                Else
                                    If Not lOcorrenciaNaoPrevista.Contains(wSegmentoPagamento.Ocorrencias) Then lOcorrenciaNaoPrevista.Add(wSegmentoPagamento.Ocorrencias)
                                    Erros(String.Format("{0} / ocorrência: {1} não prevista", wSegmentoPagamento.SeuNumero, wSegmentoPagamento.Ocorrencias))
                                End If
                                If wSegmentoPagamento.TipoDocumento = "RD" Then wQtRd += 1
                                If wSegmentoPagamento.TipoDocumento = "PFJ" Then wQtPfj += 1
                            Else
                                Erros("Tipo de documento não previsto")
                            End If
                        End If

                        If wSegmento = "Z" Then
                            wSegmentoZ = New Pagamentos.Febraban.SegmentoZ(wRegistro)
                            If wSegmentoZ.StatusRegistro = 0 Then Erros("Pagamento com erro") : Continue While
                            wQtPagamentos += 1
                        End If

                    End If
                End While
                ' Closing here covers both the end of file and a stop at an "I" lot.
                sr.Close() : FFrmDefault(Me, False)

                If wInformacoesTitulos Then
                    FTxtTextoCor(StatusTxt, "Este arquivo é de INFORMAÇÕES DE TÍTULOS", Color.Yellow, True) : MoverParaPastaOutros(wArquivoRetorno)
                    Continue While
                End If

                ' A file must hold PFJ documents or RD documents, not both, because
                ' VerificarPagamentos picks one query layout for the whole file.
                If wQtRd = 0 And wQtPfj = 0 Then wErros &= "Nenhum PFJ e nenhum RD encontrado" : wRegistrosComErro += 1
                If wQtRd > 0 And wQtPfj > 0 Then wErros &= "Arquivo com PFJ e RD smultaneamente" : wRegistrosComErro += 1

                ' Any error shows the full list in PagamentosTxt and ends the loop; nothing has
                ' been written to the database yet.
                If wRegistrosComErro > 0 Then
                    DvwPagamentos.Visible = False : PagamentosTxt.Visible = True : PagamentosTxt.Text = String.Format("Arquivo {1} com problemas{0}{0}{2}", vbCrLf, wArquivoAtual, wErros)

                    FTxtTextoCor(StatusTxt, "Arquivo não processado", Color.Tomato, True)
                    Exit Sub
                End If

                ' Only a successful processing comes back here to offer another file.
                If VerificarPagamentos() = False Then FFrmDefault(Me, False) : Exit Sub
            End While

            ' Reached when the dialog is cancelled; the form then closes.
            FFrmDefault(Me, False) : Close()
        Catch ex As Exception : FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves a file into the Outros subfolder of its own folder, replacing a file of the same name
    ''' there, after optionally showing a message with its name.
    ''' </summary>
    Private Sub MoverParaPastaOutros(ByVal wArquivo As String, Optional wMensagem As String = "")
        fi = New IO.FileInfo(wArquivo)
        wArquivoOutros = String.Format("{0}\Outros\{1}", fi.DirectoryName, fi.Name)
        If wMensagem <> "" Then FMsg(wMensagem & vbCrLf & vbCrLf & fi.Name, MessageBoxIcon.Exclamation)
        ' File.Move throws when the target exists, so an older copy is deleted first.
        If IO.File.Exists(wArquivoOutros) Then IO.File.Delete(wArquivoOutros)
        IO.File.Move(wArquivo, wArquivoOutros)
    End Sub

    ''' <summary>
    ''' Records one error against the current record number padded to four digits, e.g. record 12
    ''' gives "Linha 0012: ...", and counts it so the file is refused after the scan.
    ''' </summary>
    Private Sub Erros(ByVal wErro As String)
        wErros &= String.Format("Linha {1}: {2}{0}", vbCrLf, FPadLeft(wQtRegistros, 4, 0), wErro) : wRegistrosComErro += 1
    End Sub

    ''' <summary>
    ''' Loads the TB_LDP rows of the accepted lançamentos into DvwPagamentos, writes a reason in obs
    ''' for each row that does not fit its expected situation, and asks before processing. Returns
    ''' True only when ProcessarPagamentos succeeded, which lets VerificarArquivos offer another
    ''' file.
    ''' </summary>
    Private Function VerificarPagamentos() As Boolean
        Dim wResult As Boolean = False
        wRejeicoes = 0 : wAlertas = 0 : wRejeicoesPrevistas = 0
        ' PFJ layout: {0} is a line break, {1} the occurrence code repeated on each row and {2}
        ' the lançamento list; seq, pago em, vr.pago and obs are placeholders filled in the grid.
        Dim wSqlFmtLembrete As String = "select 0[seq], LdpData[pagar em], cast(NULL as date)[pago em], LdpSituacao[situação], '{1}'[ocorrência], LdpLancamento[lançamento],{0}" &
            "       LdpValor[vr.previsto], cast(0 as decimal)[vr.pago], ''[obs], LdpCtaConta[conta], LdpRemessa[remessa], LdpCadastro[cadastro],{0}" &
            "       LdpCpfCnpjTitular[cpf/cnpj], LdpNomeTitular[favorecido], LdpTipoPix[tipo PIX], LdpChavePix[chave PIX] from TB_LDP{0}" &
            "       where LdpLancamento in ({2})"

        ' RD layout, adding deposit, prefix, registration and bank details; agency and account get
        ' "-dv" only when their check digit is not NULL.
        Dim wSqlFmtDeposito As String = "select 0[seq], LdpData[pagar em], cast(NULL as date)[pago em], LdpDeposito[RD], LdpSituacao[situação], '{1}'[ocorrência], LdpLancamento[lançamento],{0}" &
            "       LdpValor[vr.previsto], cast(0 as decimal)[vr.pago], ''[obs], LdpPrefixo[prefixo], LdpMatricula[matrícula], LdpCtaConta[conta],{0}" &
            "       LdpRemessa[remessa], LdpBanco[banco], ltrim(str(LdpAgencia))+IsNull('-'+LdpAgenciaDv,'')[agência],{0}" &
            "       ltrim(str(LdpConta))+IsNull('-'+LdpContaDv,'')[conta/dv], LdpCpfCnpjTitular[cpf/cnpj], LdpNomeTitular[favorecido] from TB_LDP{0}" &
            "       where LdpLancamento in ({2})"
        Try
            ' A title-information file is moved to Transmitidos and False is returned, which ends
            ' the caller's loop.
            If wHeaderArquivo.TipoArquivo = Pagamentos.Febraban.EArquivoTipo.TxtComInfoDeTitulos Then
                wPastaTransmitido = wPastaRetorno & "\Transmitidos"
                If IO.Directory.Exists(wPastaTransmitido) = False Then IO.Directory.CreateDirectory(wPastaTransmitido)
                Rename(wArquivoRetorno, wArquivoTransmitido)
                FTxtTextoCor(StatusTxt, "Arquivo processado com sucesso", Color.LightGreen, True)
                Ofd.FileName = "" : Return wResult
            End If

            wSelect = ""
            ' One SELECT per code that received lançamentos, joined by UNION ALL, with quotes in
            ' the code doubled; e.g. codes at indexes 2 and 5 holding "101" and "205, 310" produce
            ' two blocks tagged with those codes.
            For i As Integer = 0 To lLancamentos.Count - 1
                If lLancamentos(i) <> "" Then
                    wSelect &= If(wSelect = "", "", " union all" & vbCrLf) & String.Format(If(wQtPfj > 0, wSqlFmtLembrete, wSqlFmtDeposito), vbCrLf, lOcorrencias(i).Replace("'", "''"), lLancamentos(i))
                End If
            Next

            ' No accepted payment means nothing to check; returning False ends the file loop.
            If wSelect = "" Then Return wResult
            ' The ORDER BY follows the last block, so it sorts the whole union.
            If wQtPfj > 0 Then wSelect &= vbCrLf & "       order by LdpCadastro, LdpLancamento"
            If wQtRd > 0 Then wSelect &= vbCrLf & "       order by LdpPrefixo, LdpDeposito"

            ' When the grid is not filled, the counters stay zero and the processing prompt below
            ' is still reached.
            If FDvwFill(DvwPagamentos, JalviRenSql.Connection, wSelect, "", True, False, True, "") Then
                For i As Integer = 0 To DvwPagamentos.RowCount - 1
                    ' seq keeps the query order so the grid can be put back in that order after a
                    ' sort by obs.
                    DvwPagamentos("seq", i).Value = i + 1
                    wSituacao = CInt(FInteiro(DvwPagamentos("situação", i).Value)) : wOcorrencias = FTexto(DvwPagamentos("ocorrência", i).Value, 0)

                    ' Standardized mode prefixes each reason with a number: 1 unlisted code, 2
                    ' expected rejection, 3 no remittance sent, 4 and 6 already processed, 5
                    ' payment without confirmed scheduling.
                    If UtilizarOcorrenciasPadronizadas Then
                        iOcorrencia = lOcorrencias.IndexOf(wOcorrencias)
                        If iOcorrencia = -1 Then
                            DvwPagamentos("obs", i).Value = String.Format("1-Ocorrência (sit: {0}): {1}-Não prevista", wSituacao, wOcorrencias) : wRejeicoes += 1
                        ElseIf wOcorrencias = cAgendamentoConfirmado Then
                            If wSituacao <= 3 Then
                                DvwPagamentos("obs", i).Value = String.Format("3-Sem envio de remessa (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wRejeicoes += 1
                            ElseIf wSituacao >= 5 Then
                                DvwPagamentos("obs", i).Value = String.Format("4-Retorno já processado (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wAlertas += 1
                            End If
                        ElseIf wOcorrencias = cPagamentoConfirmado Then
                            If wSituacao <= 5 Then
                                DvwPagamentos("obs", i).Value = String.Format("5-Sem confirmação do agendamento (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wRejeicoes += 1
                            ElseIf wSituacao = 7 And Not lOcorrenciasPrevistas(iOcorrencia).EndsWith("(excluir)") Then
                                DvwPagamentos("obs", i).Value = String.Format("6-Retorno já processado (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wAlertas += 1
                            End If
                        Else
                            If wSituacao <= 3 Then
                                DvwPagamentos("obs", i).Value = String.Format("3-Sem envio de remessa (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wRejeicoes += 1
                            ElseIf {LDP.ELdpSituacao.AguardandoRetorno, LDP.ELdpSituacao.AguardandoPagamento}.Contains(CType(wSituacao, LDP.ELdpSituacao)) Then
                                DvwPagamentos("obs", i).Value = String.Format("2-Ocorrência (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wRejeicoesPrevistas += 1
                            ElseIf {LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago}.Contains(CType(wSituacao, LDP.ELdpSituacao)) Then
                                DvwPagamentos("obs", i).Value = String.Format("6-Retorno já processado (sit: {0}): {1}", wSituacao, lOcorrenciasPrevistas(iOcorrencia)) : wAlertas += 1
                            End If
                        End If
                    Else
                        ' Without standardized mode the reasons are plain text taken from the
                        ' hard-coded tables below.
                        If wOcorrencias = cAgendamentoConfirmado Then
                            If wSituacao <= 3 Then
                                DvwPagamentos("obs", i).Value = "agendamento sem envio de remessa" : wRejeicoes += 1
                            ElseIf wSituacao >= 5 Then
                                DvwPagamentos("obs", i).Value = "retorno já processado" : wAlertas += 1
                            End If
                        ElseIf wOcorrencias = cPagamentoConfirmado Then
                            If wSituacao <= 5 Then
                                DvwPagamentos("obs", i).Value = "confirmação de pagamento sem agendamento" : wRejeicoes += 1
                            ElseIf wSituacao = 7 And Array.IndexOf(aRejeicoesSituacao7Excluir, wOcorrencias) = -1 Then
                                DvwPagamentos("obs", i).Value = "retorno já processado" : wAlertas += 1
                            End If
                        ElseIf Array.IndexOf(aRejeicoesPrevistas, wOcorrencias) > -1 Then
                            If wSituacao <= 3 Then
                                DvwPagamentos("obs", i).Value = "rejeição sem envio de remessa" : wRejeicoes += 1
                            ElseIf wSituacao = 4 Then

                                If wOcorrencias = "5THF" Then
                                    DvwPagamentos("obs", i).Value = "Pagamento realizado em ambiente de teste (excluir)" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "AE" Then
                                    DvwPagamentos("obs", i).Value = "Tipo de inscrição incorreto (cpf/cnpj)" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "AF" Then
                                    DvwPagamentos("obs", i).Value = "Código de convênio inválido" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "AL" Then
                                    DvwPagamentos("obs", i).Value = "Operação incorreta para este código de banco" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "AR" Then
                                    DvwPagamentos("obs", i).Value = "Valor do lançamento inválido" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "AT" Then
                                    DvwPagamentos("obs", i).Value = "CPF/CNPJ conta divergente" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "BB" Then
                                    DvwPagamentos("obs", i).Value = "Inclusão de SEU NÚMERO duplicado" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "CC" Then
                                    DvwPagamentos("obs", i).Value = "Código de barras: dígito verificador geral inválido" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "CD" Then
                                    DvwPagamentos("obs", i).Value = "Vr.boleto informado divergente do registrado" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "DV" Then
                                    DvwPagamentos("obs", i).Value = "Pagamento devolvido pelo banco" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "NA" Then
                                    DvwPagamentos("obs", i).Value = "Pgto.cancelado por falta de autorização" : wRejeicoesPrevistas += 1

                                ElseIf wOcorrencias = "RJALIN" Then
                                    DvwPagamentos("obs", i).Value = "Banco favorecido incorreto ou não informado" : wRejeicoesPrevistas += 1
                                ElseIf {"AM", "RJAMBINR", "RJAMNR", "RJNRAM", "RJNRAMBI"}.Contains(wOcorrencias) Then
                                    DvwPagamentos("obs", i).Value = "Informações do favorecido incorretas (PIX)" : wRejeicoesPrevistas += 1


                                ElseIf wOcorrencias = "RJAN" Then
                                    DvwPagamentos("obs", i).Value = "Conta corrente do favorecido inválida" : wRejeicoesPrevistas += 1
                                ElseIf {"AP", "RJAP"}.Contains(wOcorrencias) Then
                                    DvwPagamentos("obs", i).Value = "Agendamento rejeitado (data/horário)" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJBI" Then
                                    DvwPagamentos("obs", i).Value = "CPF/CNPJ inválido (PIX)" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJCI" Then
                                    DvwPagamentos("obs", i).Value = "Agendamento rejeitado (CPF/CNPJ incorreto)" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJCN" Then
                                    DvwPagamentos("obs", i).Value = "Conta não cadastrada" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJIB" Then
                                    DvwPagamentos("obs", i).Value = "Valor do documento inválido" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJII" Then
                                    DvwPagamentos("obs", i).Value = "Data incorreta" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJIN" Then
                                    DvwPagamentos("obs", i).Value = "Banco/agência não cadastrados" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJNR" Then
                                    DvwPagamentos("obs", i).Value = "Operação não realizada" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "RJRJ" Then
                                    DvwPagamentos("obs", i).Value = "Registro rejeitado" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "SS" Then
                                    DvwPagamentos("obs", i).Value = "Cancelado: insuficiência de saldo ou limite excedido" : wRejeicoesPrevistas += 1

                                ElseIf wOcorrencias = "YA" Then
                                    DvwPagamentos("obs", i).Value = "Boleto não registrado" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "ZE" Then
                                    DvwPagamentos("obs", i).Value = "Título bloqueado ou inexistente na base da CIP" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "ZI" Then
                                    DvwPagamentos("obs", i).Value = "CPF/CNPJ beneficiário divergente" : wRejeicoesPrevistas += 1
                                ElseIf wOcorrencias = "ZK" Then
                                    DvwPagamentos("obs", i).Value = "Boleto já liquidado" : wRejeicoesPrevistas += 1
                                End If
                            ElseIf {LDP.ELdpSituacao.RejeitadoLiberar, LDP.ELdpSituacao.Pago}.Contains(CType(wSituacao, LDP.ELdpSituacao)) Then
                                'Se o retorno já foi processado, não deve ficar como rejeição prevista
                                'Caso o arquivo de retorno seja reprocessado, poderá haver o ajuste de registros já processados
                                If wOcorrencias = "DV" Then
                                    DvwPagamentos("obs", i).Value = "Pagamento devolvido pelo banco" : wRejeicoesPrevistas += 1
                                Else
                                    DvwPagamentos("obs", i).Value = "retorno já processado" : wAlertas += 1
                                End If
                            ElseIf wOcorrencias = "5THF" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Pagamento realizado em ambiente de teste (excluir)" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "AE" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Tipo de inscrição incorreta (cpf/cnpj)" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "AF" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Código de convênio inválido" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "AL" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Operação incorreta para este código de banco" : wRejeicoesPrevistas += 1


                            ElseIf wOcorrencias = "H4" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Dados do favorecido incorretos" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "HF" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Pagamento não realizado (saldo insuficiente)" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "DV" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Pagamento devolvido pelo banco" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "NA" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Pagamento cancelado por falta de autorização" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "RJALIN" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Banco favorecido incorreto ou não informado" : wRejeicoesPrevistas += 1

                            ElseIf {"AM", "RJAMBINR", "RJAMNR", "RJNRAM", "RJNRAMBI"}.Contains(wOcorrencias) And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Informações do favorecido incorretas (PIX)" : wRejeicoesPrevistas += 1

                            ElseIf wOcorrencias = "RJAN" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Conta do favorecido inválida" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "RJCN" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Conta não cadastrada" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "RJDB" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Tempo máximo de transação excedido" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "RJNR" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Operação não realizada" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "SS" And wSituacao = 6 Then
                                DvwPagamentos("obs", i).Value = "Cancelado: insuficiência de saldo ou limite excedido" : wRejeicoesPrevistas += 1


                            ElseIf wOcorrencias = "YA" Then
                                DvwPagamentos("obs", i).Value = "Boleto não registrado" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "ZE" Then
                                DvwPagamentos("obs", i).Value = "Título bloqueado ou inexistente na base da CIP" : wRejeicoesPrevistas += 1
                            ElseIf wOcorrencias = "ZK" Then
                                DvwPagamentos("obs", i).Value = "Boleto já liquidado" : wRejeicoesPrevistas += 1
                            End If

                        Else
                            ' A code outside the expected-rejection list is a blocking rejection.
                            DvwPagamentos("obs", i).Value = "ocorrência não prevista" : wRejeicoes += 1
                        End If
                    End If
                Next
            End If

            DvwPagamentos.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells) : DvwPagamentos.Refresh()
            ' Processing is offered only with no rejections and no alerts; expected rejections add
            ' a warning and a descending sort by obs that brings annotated rows above blank ones.
            If wRejeicoes = 0 Then
                If wAlertas = 0 Then
                    If wRejeicoesPrevistas > 0 Then DvwPagamentos.Sort(DvwPagamentos.Columns("obs"), System.ComponentModel.ListSortDirection.Descending) : DvwPagamentos.Refresh() : FMsg("Houve rejeições por motivos previstos. Verifique!", MessageBoxIcon.Exclamation)
                    ' No is the default button; on Yes the grid returns to seq order before
                    ' ProcessarPagamentos reads it.
                    If FYesNo("Processa as informações?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        DvwPagamentos.Sort(DvwPagamentos.Columns("seq"), System.ComponentModel.ListSortDirection.Ascending) : DvwPagamentos.Refresh()
                        wResult = ProcessarPagamentos()
                        If wResult Then
                            'Mover o arquivo para a pasta Processados
                            wPastaProcessado = wPastaRetorno & "\Processados"
                            If IO.Directory.Exists(wPastaProcessado) = False Then IO.Directory.CreateDirectory(wPastaProcessado)
                            ' Only a successful commit moves the file to Processados, under the
                            ' name computed in VerificarArquivos.
                            Rename(wArquivoRetorno, wArquivoProcessado)
                            FTxtTextoCor(StatusTxt, "Arquivo processado com sucesso", Color.LightGreen, True)
                        Else
                            FTxtTextoCor(StatusTxt, "Arquivo não processado", Color.Yellow, True)
                            FSemErrosAlertas(StatusTxt.Text, "")
                        End If
                    Else
                        ' Declining leaves the file where it is and ends the caller's loop.
                        Ofd.FileName = "" : wResult = False : Return wResult
                    End If
                Else
                    FTxtTextoCor(StatusTxt, "Arquivo não processado", Color.Yellow, True)
                    FSemErrosAlertas(StatusTxt.Text, "")
                End If
            Else
                FTxtTextoCor(StatusTxt, String.Format("Houve erros em {0} pagamento{1}", wRejeicoes, If(wRejeicoes = 1, "", "s")), Color.Tomato, True)
                FSemErrosAlertas(StatusTxt.Text, "")
            End If

            Ofd.FileName = ""

        Catch ex As Exception : FErro(ex, Me, "")
        End Try
        Return wResult
    End Function

    ''' <summary>
    ''' Matches each accepted payment to its grid rows, records the paid date and value, picks the
    ''' new situation from code and current situation, and collects guarded updates. They run in one
    ''' transaction only when no lançamento is missing, none is in an unexpected situation and no
    ''' value diverges; returns True only when the batch reports success.
    ''' </summary>
    Private Function ProcessarPagamentos() As Boolean
        ' i counts value divergences; any nonzero count blocks the commit.
        Dim i As Integer = 0
        Dim wResult As Boolean = False : wAlteracoes = "" : wNaoEncontrados = "" : wNaoPrevisto = "" : wRejeicoesPrevistas = 0 : wSituacaoNaoPrevista = 0

        ' Wraps all updates in one transaction: the batch returns 1 after commit or 0 after
        ' rollback, so one failing update leaves every row unchanged.
        wUpdateLdp = "begin transaction{0}" &
                     "    begin try{0}" &
                     "{1}" &
                     "        commit transaction{0}" &
                     "        select 1[status]{0}" &
                     "    end try{0}" &
                     "    begin catch{0}" &
                     "        rollback transaction{0}" &
                     "        select 0[status]{0}" &
                     "    end catch{0}"

        Try
            Dim iPagamento As Integer = 0
            For iPagamento = 0 To lSegmentoPagamento.Count - 1
                ' An empty effective date falls back to the payment date, and a zero effective
                ' value to the payment value.
                wLancamento = CUInt(lSegmentoPagamento(iPagamento).Lancamento) : wEfetivacao = FData(lSegmentoPagamento(iPagamento).Efetivacao, True)
                If wEfetivacao = Nothing Then wEfetivacao = lSegmentoPagamento(iPagamento).Pagamento
                wVrEfetivacao = lSegmentoPagamento(iPagamento).VrEfetivacao : If CDbl(wVrEfetivacao) = 0 Then wVrEfetivacao = lSegmentoPagamento(iPagamento).VrPagamento
                ' wValorPrevisto stays Nothing, which equals 0, when no row matches; a found row
                ' with a zero forecast looks the same and is also reported as not found.
                wValorPrevisto = Nothing : wNovaSituacao = 0
                For j As Integer = 0 To DvwPagamentos.RowCount - 1
                    ' Every row with this lançamento is handled, one per code it was returned
                    ' with.
                    If FInteiro(DvwPagamentos.Item("lançamento", j).Value) = wLancamento Then
                        wSituacao = CInt(FInteiro(DvwPagamentos.Item("situação", j).Value)) : wOcorrencias = FTexto(DvwPagamentos.Item("ocorrência", j).Value, 0)
                        wDataPrevista = FDataHora(DvwPagamentos.Item("pagar em", j).Value, True) : wValorPrevisto = Fdecimal(DvwPagamentos.Item("vr.previsto", j).Value)

                        DvwPagamentos.Item("pago em", j).Value = wEfetivacao
                        DvwPagamentos.Item("vr.pago", j).Value = wVrEfetivacao

                        'Pode ser confirmação de agendamento com valor diferente!!! 
                        If wVrEfetivacao = wValorPrevisto Or (wOcorrencias = cAgendamentoConfirmado And wVrEfetivacao / 100 = wValorPrevisto) Then
                            ' Standardized mode: 4 to 6 on scheduling confirmation, 6 to 7 on
                            ' payment confirmation, 7 to 5 or 8 by the "(liberar)" or "(excluir)"
                            ' suffix, and rows waiting for return or payment to 8 or 5 by the same
                            ' suffix; anything else is listed as unexpected.
                            If UtilizarOcorrenciasPadronizadas Then
                                iOcorrencia = lOcorrencias.IndexOf(wOcorrencias)
                                If iOcorrencia = -1 Then
                                    FMsg("Ocorrência não prevista (erro): " & wOcorrencias, MessageBoxIcon.Exclamation)
                                Else
                                    If wOcorrencias = cAgendamentoConfirmado And wSituacao = 4 Then
                                        wNovaSituacao = 6 'Confirmação de agendamento
                                        wOcorrencias = "" 'Result é "00" para o Itau, não havendo ocorrência
                                    ElseIf wOcorrencias = cPagamentoConfirmado And wSituacao = 6 Then
                                        wNovaSituacao = 7 'Confirmação de pagamento
                                        wOcorrencias = "" 'Result é "00" para o Itau, não havendo ocorrência
                                    ElseIf wSituacao = 7 And lOcorrenciasPrevistas(iOcorrencia).EndsWith("(liberar)") Then
                                        wNovaSituacao = 5
                                        wRejeicoesPrevistas += 1
                                    ElseIf wSituacao = 7 And lOcorrenciasPrevistas(iOcorrencia).EndsWith("(excluir)") Then
                                        wNovaSituacao = 8
                                        wRejeicoesPrevistas += 1
                                    ElseIf {LDP.ELdpSituacao.AguardandoRetorno, LDP.ELdpSituacao.AguardandoPagamento}.Contains(CType(wSituacao, LDP.ELdpSituacao)) Then 'Ocorrência
                                        wNovaSituacao = If(lOcorrenciasPrevistas(iOcorrencia).EndsWith("(excluir)"), 8, 5)
                                        wRejeicoesPrevistas += 1
                                    Else
                                        wNaoPrevisto &= If(wNaoPrevisto = "", "Lançamento(s) em situação não prevista:{0}{0}", vbCrLf) & String.Format("LC: {0} SIT: {1} OCORR: {2}", wLancamento, wSituacao, wOcorrencias)
                                        wSituacaoNaoPrevista += 1
                                    End If
                                End If
                            End If

                            ' Fixed tables: listed rejections at 4 go to 5, listed rejections at 6
                            ' go to wNovaSituacaoRejeicoesPagamentos, and a devolution at 7 goes
                            ' back to 5; SS and ZK appear in both a situation-4 and the
                            ' situation-6 table.
                            If UtilizarOcorrenciasPadronizadas = False Then
                                If wOcorrencias = cAgendamentoConfirmado And wSituacao = 4 Then
                                    wNovaSituacao = 6 'Confirmação de agendamento
                                    wOcorrencias = "" 'Result é "00" para o Itau, não havendo ocorrência
                                ElseIf wOcorrencias = cPagamentoConfirmado And wSituacao = 6 Then
                                    wNovaSituacao = 7 'Confirmação de pagamento
                                    wOcorrencias = "" 'Result é "00" para o Itau, não havendo ocorrência

                                ElseIf {"5THF", "AE", "AF", "AL", "AM", "AR", "AT", "BB", "CC", "CD", "DV", "NA", "RJALIN", "RJAMBINR", "RJAMNR", "RJNRAM", "RJNRAMBI", "RJAN", "RJCN", "RJNR", "YA", "ZE"}.Contains(wOcorrencias) And wSituacao = 4 Then
                                    wNovaSituacao = 5
                                    wRejeicoesPrevistas += 1

                                ElseIf {"5THF", "AE", "AF", "AL", "AM", "DV", "H4", "HF", "NA", "RJAMBINR", "RJALIN", "RJAMNR", "RJAN", "RJCN", "RJDB", "RJNR", "RJNRAM", "RJNRAMBI", "SS", "YA", "ZE", "ZK"}.Contains(wOcorrencias) And wSituacao = 6 Then
                                    'Aqui somente os casos para situação = 6
                                    wNovaSituacao = wNovaSituacaoRejeicoesPagamentos
                                    wRejeicoesPrevistas += 1

                                ElseIf {"AP", "RJAP", "RJBI", "RJCI", "RJIB", "RJII", "RJIN", "RJRJ", "SS", "ZI", "ZK"}.Contains(wOcorrencias) And wSituacao = 4 Then
                                    wNovaSituacao = 5
                                    wRejeicoesPrevistas += 1

                                ElseIf {"DV"}.Contains(wOcorrencias) And wSituacao = 7 Then
                                    wNovaSituacao = 5
                                    wRejeicoesPrevistas += 1
                                Else
                                    ' Unexpected combinations keep wNovaSituacao at 0, so no
                                    ' update is written for them and the commit is later refused.
                                    wNaoPrevisto &= If(wNaoPrevisto = "", "Lançamento(s) em situação não prevista:{0}{0}", ", ") & wLancamento
                                    wSituacaoNaoPrevista += 1
                                End If

                            End If
                        Else
                            ' A divergent value writes no update and blocks the whole commit
                            ' through i.
                            DvwPagamentos.Item("obs", j).Value = "valor divergente" : i += 1
                        End If
                        ' Each update also requires the situation read into the grid, so a row
                        ' whose situation changed meanwhile is left untouched.
                        If wNovaSituacao > 0 Then
                            ' Moving back to 5 from 7 or from 6 also increments LdpReenvio,
                            ' counting from 0 when it is NULL.
                            If wSituacao = 7 And wNovaSituacao = 5 Then
                                'Retorno de pagamentos, com aviso de rejeição em data diferente da data do Retorno que efetuou o pagamento 
                                'Neste caso há registro, provavelmente, de que houve reenvio de algum dado de notificação (e-mail, por exemplo)
                                wAlteracoes &= String.Format("        update TB_LDP set LdpData={1} LdpPagamento={1} LdpMotivoRejeicao={2} LdpSituacao={3}, LdpReenvio=isnull(LdpReenvio,0)+1 where LdpLancamento={4} and LdpSituacao={5}{0}", vbCrLf, FSqlDtHr(wEfetivacao, False, ","), FSqlStr(wOcorrencias, True, ","), wNovaSituacao, wLancamento, wSituacao)
                            ElseIf wSituacao = 6 And wNovaSituacao = 5 Then
                                wAlteracoes &= String.Format("        update TB_LDP set LdpData={1} LdpPagamento={1} LdpMotivoRejeicao={2} LdpSituacao={3}, LdpReenvio=isnull(LdpReenvio,0)+1 where LdpLancamento={4} and LdpSituacao={5}{0}", vbCrLf, FSqlDtHr(wEfetivacao, False, ","), FSqlStr(wOcorrencias, True, ","), wNovaSituacao, wLancamento, wSituacao)
                            Else
                                wAlteracoes &= String.Format("        update TB_LDP set LdpData={1} LdpPagamento={1} LdpMotivoRejeicao={2} LdpSituacao={3} where LdpLancamento={4} and LdpSituacao={5}{0}", vbCrLf, FSqlDtHr(wEfetivacao, False, ","), FSqlStr(wOcorrencias, True, ","), wNovaSituacao, wLancamento, wSituacao)
                            End If
                        End If
                    End If
                Next
                ' The list collects every lançamento whose forecast stayed 0 after scanning all
                ' rows.
                wNaoEncontrados &= If(wValorPrevisto = 0, If(wNaoEncontrados = "", "Lançamento(s) não encontrado(s):{0}{0}", ", ") & wLancamento, "")
            Next

            ' VB's And does not short-circuit, so FSemErrosAlertas runs for both lists even when
            ' the first one fails.
            wResult = FSemErrosAlertas(wNaoEncontrados, "") And FSemErrosAlertas(wNaoPrevisto, "") And i = 0
            If wResult Then
                ' All collected updates go inside the transaction template as one batch; with no
                ' updates the batch still commits and returns 1.
                wUpdate = String.Format(wUpdateLdp, vbCrLf, wAlteracoes) : wStatusUpdate = CInt(FInteiro(FSqlExecuteScalar(wUpdate)))
                If wStatusUpdate = 0 Then FSemErrosAlertas("Não foi possível registrar os lançamentos", "") : wResult = False
            End If

        Catch ex As Exception : FErro(ex, Me, "")
        End Try
        Return wResult
    End Function

    ''' <summary>
    ''' Hands the last folder to FFrmSaveWLS, the counterpart of the FFrmLoadWLS call in Load that
    ''' supplied it.
    ''' </summary>
    Private Sub FRMLDPP2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, wPastaRetorno)
    End Sub

    Private Sub SairBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairBtn.Click
        Close()
    End Sub

End Class
