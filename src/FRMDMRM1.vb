''' <summary>
''' Documents sent and received (TB_DCT) for the department in the Tag ("" all, "09", "11"): the list
''' by situation; a file sent goes by FTP to the active host (HPD) and is recorded through DCT; a
''' file received comes from the host into the documents folder and is marked seen.
''' </summary>
Public Class FRMDMRM1
    Dim wSelect As String = "select DctId[id], DctNome[nome], DctEmpresaDepto[depto], DctEmail[e-mail], DctComentario[comentário], DctArquivo[arquivo], DctArquivoTamanho[tamanho],{0}" &
                            "       DctUrl[url], DctSituacao[sit], DctEnviadoPor[enviado por], DctEnviadoEm[enviado em], DctSituacaoPor[situação por], DctSituacaoEm[situação em] from TB_DCT{0}" &
                            "       where @Depto in ('', DctEmpresaDepto) and @Situacao in (0, DctSituacao){0}" &
                            "       order by DctId desc"

    Private Sub FRMDMRM1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FDvwBotaoDireitoMouse(Dvw)
            ' The position is the situation code; 0 takes every situation.
            SituacaoCbx.DataSource = [Enum].GetNames(GetType(DCT.EDctSituacao))
            MdiParent = MDIPrincipal
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            Pesquisar("Nenhum documento encontrado")
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub Pesquisar(wMensagem As String)
        ' The department comes from the form's Tag as text, and the situation is the combo
        ' position, so position 0 lists every situation. After a send or a receive the list is
        ' refreshed with an empty message.
        FDvwFillParametros(Dvw, String.Format(wSelect, vbCrLf), wMensagem, "@Depto", FTexto(Tag, 0), "@Situacao", SituacaoCbx.SelectedIndex)
    End Sub

    Private Sub EnviarBtn_Click(sender As Object, e As EventArgs) Handles EnviarBtn.Click
        Try
            ' The address is checked before the file dialog opens, so a wrong e-mail never reaches
            ' the upload.
            If Not FEmailValido(FTrim(EmailTxt.Text), False, True) Then
                FSemErrosAlertas("E-mail incorreto", "")
                Exit Sub
            End If
            Using wOfd As New OpenFileDialog With {.Title = "Enviar documento"}
                If wOfd.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' Host record 0 is read, and it is used only when StatusLeitura is 1; any other
                ' read status stops the send before anything is uploaded.
                Dim cHPD As New HPD(0)
                If cHPD.StatusLeitura <> 1 Then
                    FSemErrosAlertas("Nenhuma hospedagem ativa", "")
                    Exit Sub
                End If
                Dim wFile As New IO.FileInfo(wOfd.FileName)
                ' The new id is the largest DctId plus one, or 1 on an empty table. It is taken
                ' before the upload because the remote file name is built from it: id 57 and
                ' "relatorio.pdf" give "57.pdf".
                Dim cDCT As New DCT With {.Acao = "I", .Id = CUInt(FInteiro(FSqlExecuteScalar("select isnull(max(DctId),0)+1 from TB_DCT")))}
                cDCT.Arquivo = $"{cDCT.Id}{wFile.Extension}"
                ' The upload runs before the record is written, so a non-empty FTP status ends the
                ' send with no TB_DCT row.
                Dim wStatus As String = FFtpUpLoadFile(cHPD.Url, cHPD.Usuario, cHPD.Senha, wFile.FullName, cDCT.Arquivo)
                If wStatus <> "" Then
                    FMsg(wStatus, MessageBoxIcon.Error)
                    Exit Sub
                End If
                cDCT.Nome = FTrim(wFile.Name, 50)
                cDCT.EmpresaDepto = FTexto(Tag, 0)
                cDCT.Email = FTrim(EmailTxt.Text)
                cDCT.Comentario = FTrim(ComentarioTxt.Text, 100)
                cDCT.Extensao = wFile.Extension
                cDCT.ArquivoOrigem = wFile.FullName
                cDCT.ArquivoDataHora = wFile.LastWriteTime
                cDCT.ArquivoTamanho = wFile.Length
                ' The host URL is joined directly to the file name, with no separator added
                ' between them.
                cDCT.Url = cHPD.Url & cDCT.Arquivo
                ' With an address the app sends it; without one it stays hosted.
                cDCT.Situacao = If(cDCT.Email = "", DCT.EDctSituacao.S02Hospedado, DCT.EDctSituacao.S03Enviar)
                cDCT.EnviadoPor = wpLogin
                cDCT.SituacaoPor = wpLogin
                ' Acao "I" makes IncluirAlterar insert the record. The list is refreshed even when
                ' the insert reports an error.
                wStatus = DCT.IncluirAlterar(cDCT)
                If wStatus <> "" Then FMsg(wStatus, MessageBoxIcon.Error)
                Pesquisar("")
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ReceberBtn_Click(sender As Object, e As EventArgs) Handles ReceberBtn.Click
        Try
            If Dvw.CurrentRow Is Nothing Then
                FSemErrosAlertas("Selecione o documento", "")
                Exit Sub
            End If
            ' The id is taken from the "id" column alias of wSelect, and the record is then read
            ' again from the database.
            Dim cDCT As New DCT(CInt(FInteiro(Dvw("id", Dvw.CurrentRow.Index).Value)))
            Dim cHPD As New HPD(0)
            ' Or evaluates both reads, and a failure of either one stops the receive before the
            ' download.
            If cDCT.StatusLeitura <> 1 Or cHPD.StatusLeitura <> 1 Then
                FSemErrosAlertas("Documento ou hospedagem não encontrados", "")
                Exit Sub
            End If
            ' The file is saved under its stored name in wpPastaDocumentos. The situation changes
            ' only after this download succeeds.
            Dim wStatus As String = FFtpDownloadFile(cHPD.Url, cHPD.Usuario, cHPD.Senha, cDCT.Arquivo, wpPastaDocumentos)
            If wStatus <> "" Then
                FMsg(wStatus, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Acao "A" updates the existing record, which is marked S07Visualizado by the current
            ' login.
            cDCT.Acao = "A"
            cDCT.Situacao = DCT.EDctSituacao.S07Visualizado
            cDCT.SituacaoPor = wpLogin
            wStatus = DCT.IncluirAlterar(cDCT)
            FMsg(If(wStatus = "", $"Documento recebido em {wpPastaDocumentos}\{cDCT.Arquivo}", wStatus), If(wStatus = "", MessageBoxIcon.Information, MessageBoxIcon.Error))
            Pesquisar("")
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub FRMDMRM1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The window state saved here pairs with FFrmLoadWLS in the Load handler.
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
