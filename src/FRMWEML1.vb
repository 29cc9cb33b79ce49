''' <summary>
''' PDFs sent by e-mail: the files chosen go attached to one message, to the addresses typed, through
''' the chosen company's mail settings (EPR), as the program sends its slips.
''' </summary>
Public Class FRMWEML1

    Private Sub FRMWEML1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A copy, so that the choice here does not move the other screens' company lists.
            EmpresaCbx.DataSource = taEmpresa.Clone
            ' Index 1 preselects the first company after position 0. With a single item the index
            ' is 0, which EnviarBtn_Click refuses.
            EmpresaCbx.SelectedIndex = Math.Min(1, EmpresaCbx.Items.Count - 1)
            MdiParent = MDIPrincipal
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ArquivosBtn_Click(sender As Object, e As EventArgs) Handles ArquivosBtn.Click
        Try
            Using wOfd As New OpenFileDialog With {.Filter = "Arquivos PDF|*.pdf", .Multiselect = True, .Title = "Envio de PDFs por e-mail"}
                If wOfd.ShowDialog() = DialogResult.OK Then
                    ' A new choice replaces the previous list instead of adding to it.
                    ArquivosLbx.Items.Clear()
                    ArquivosLbx.Items.AddRange(wOfd.FileNames)
                End If
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub EnviarBtn_Click(sender As Object, e As EventArgs) Handles EnviarBtn.Click
        Try
            If ArquivosLbx.Items.Count = 0 Then
                FSemErrosAlertas("Selecione os arquivos PDF", "")
            ElseIf EmpresaCbx.SelectedIndex <= 0 Then
                FSemErrosAlertas("Selecione a empresa", "")
            ElseIf Not FEmailValido(FTrim(ParaTxt.Text), True, True) Then
                FSemErrosAlertas("E-mail do destinatário incorreto", "")
            ElseIf FTrim(AssuntoTxt.Text) = "" Then
                FSemErrosAlertas("Assunto não informado", "")
            Else
                ' The combo's index also indexes lEmpresaDados, so both lists must keep the same
                ' order.
                Dim cEPR As EPR = lEmpresaDados(EmpresaCbx.SelectedIndex)
                Using wSmtp As New Net.Mail.SmtpClient
                    wSmtp.Host = cEPR.EmailSmtpServidor
                    wSmtp.Port = cEPR.EmailSmtpPorta
                    wSmtp.EnableSsl = cEPR.EmailSmtpSsl
                    wSmtp.Credentials = New Net.NetworkCredential(cEPR.EmailUsuario, cEPR.EmailPassword)
                    ' Mono's MailMessage.Dispose leaves the attachments open; disposing them closes their files.
                    Using wMessage As New Net.Mail.MailMessage, wAnexos As Net.Mail.AttachmentCollection = wMessage.Attachments
                        wMessage.From = New Net.Mail.MailAddress(cEPR.EmailEndereco, cEPR.EmailNome)
                        If cEPR.EmailReplyEndereco <> "" Then wMessage.ReplyToList.Add(New Net.Mail.MailAddress(cEPR.EmailReplyEndereco, cEPR.EmailReplyNome))
                        For Each wEmail As String In FTrim(ParaTxt.Text).Replace(";", ",").Split(","c)
                            wMessage.To.Add(New Net.Mail.MailAddress(wEmail.Trim))
                        Next
                        ' UTF-8 keeps accented subjects and bodies intact.
                        wMessage.SubjectEncoding = New System.Text.UTF8Encoding
                        wMessage.BodyEncoding = New System.Text.UTF8Encoding
                        wMessage.Subject = FTrim(AssuntoTxt.Text)
                        wMessage.Body = MensagemTxt.Text
                        For Each wArquivo As String In ArquivosLbx.Items
                            ' Each file is opened as it is added, so a missing file throws before
                            ' anything is sent.
                            wMessage.Attachments.Add(New Net.Mail.Attachment(wArquivo))
                        Next
                        wSmtp.Send(wMessage)
                    End Using
                End Using
                ' Shown only after Send returned. Any failure goes to the Catch, which shows the
                ' exception's message instead of calling FErro.
                MessageBox.Show("E-mail enviado com sucesso", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("Não foi possível enviar a mensagem{0}{0}Erro: {1}", vbCrLf, ex.Message), wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub FRMWEML1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Close()
    End Sub
End Class
