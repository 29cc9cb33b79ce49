' Runs a voucher check form: each value the user types is formatted, looked up in the pending list
' and moved to the checked list until nothing is pending. Progress can be saved to the file at
' wArquivo when the form closes and replayed on the next load. The saved text is the pending list
' and the checked list joined by a pipe. Inicializar re-finds each saved checked entry in the
' current pending list and lists the ones no longer found.
Imports System.IO

Public Class FRMDPTI2
    ''' <summary>
    ''' Path of the progress file; it must be set before the form loads, because Load reads it
    ''' through Inicializar.
    ''' </summary>
    Public wArquivo As String
    Dim aConteudo() As String,
        aConferidos() As String
    Dim wValorVoucher As String
    Dim iValorVoucher As Integer

    Private Sub FRMDPTI1Conferencia_Load(sender As Object,
                                         e As EventArgs) _
        Handles MyBase.Load
        FTxtGotFocus(ValorVoucherTxt, "")
        FTxtReadOnly _
           ({aConferirTxt,
             ConferidosTxt,
             ErrosEncontradosTxt},
             True, False, True, True, True)
        AcceptButton = VerificarBtn
        CancelButton = SairBtn
        ' The form is shown before Focus so the text box can actually take focus, and before
        ' Inicializar so its prompt appears over the visible form.
        Show()
        ValorVoucherTxt.Focus()
        Inicializar()
    End Sub

    Private Sub Inicializar()
        Try
            If File.Exists(wArquivo) Then
                If MessageBox.Show("Continuar a verificação salva anteriormente?",
                                   wpProjeto,
                                   MessageBoxButtons.YesNo) = DialogResult.No Then
                    File.Delete(wArquivo)
                    Exit Sub
                End If
                ConferidosTxt.Text = ""
                ErrosEncontradosTxt.Text = ""
                ' The extra pipe makes sure index 1 exists even when the file has no pipe; an
                ' empty checked part then just yields one empty entry, which is skipped.
                aConteudo = $"{File.ReadAllText(wArquivo)}|".Split("|")
                ' Line breaks in the checked text become separators, so each entry becomes its own
                ' element and the blanks between them are skipped below.
                aConferidos = aConteudo(1).Replace(vbCrLf, "|").Split("|")
                For x As Integer = 0 To aConferidos.Count - 1
                    If aConferidos(x) = "" Then Continue For
                    iValorVoucher =
                        aConferirTxt.Text.IndexOf(aConferidos(x))
                    If iValorVoucher >= 0 Then
                        ' The 12 characters starting at the match are moved, the same width used
                        ' by VerificarBtn_Click.
                        ConferidosTxt.Text &=
                            aConferirTxt.Text.Substring(iValorVoucher, 12)
                        aConferirTxt.Text =
                            aConferirTxt.Text.Remove(iValorVoucher, 12)
                        If aConferirTxt.Text = "" Then
                            MessageBox.Show("Verificação concluída com sucesso",
                                    wpProjeto,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                            Close()
                        End If
                    Else
                        If ErrosEncontradosTxt.Text = "" Then
                            ErrosEncontradosTxt.Text = $"Vouchers conferidos antes,{vbCrLf}mas com erro agora:{vbCrLf}"
                        End If
                        ErrosEncontradosTxt.Text &= $"{vbCrLf}{aConferidos(x)}"
                    End If
                Next
                ' The file is deleted once it is replayed; the closing prompt can write it again.
                File.Delete(wArquivo)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub VerificarBtn_Click(sender As Object, e As EventArgs) _
        Handles VerificarBtn.Click
        Try
            ' Anything that FSoAlgarismos would change is rejected before any lookup.
            If ValorVoucherTxt.Text <> FSoAlgarismos(ValorVoucherTxt.Text) Then
                FSemErrosAlertas("Valor/voucher incorreto", "")
                Exit Sub
            End If
            ' The digits are padded to eight and then split up, so "12345" becomes "00012345",
            ' then "0001,2345", then "0001,23 45". That 10-character key is searched in the
            ' pending text.
            wValorVoucher = ValorVoucherTxt.Text.PadLeft(8, "0"c).
                Insert(4, ",").Insert(7, " ")
            iValorVoucher = aConferirTxt.Text.IndexOf(wValorVoucher)
            If iValorVoucher >= 0 Then
                ' Twelve characters are moved from the match, two more than the key, so the text
                ' after each key goes with it.
                ConferidosTxt.Text &=
                    aConferirTxt.Text.Substring(iValorVoucher, 12)
                aConferirTxt.Text =
                    aConferirTxt.Text.Remove(iValorVoucher, 12)
                ValorVoucherTxt.Text = ""
                ' An empty pending list ends the check and closes the form. FormClosing then
                ' deletes any saved file.
                If aConferirTxt.Text = "" Then
                    MessageBox.Show("Verificação concluída com sucesso",
                                    wpProjeto,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                    Close()
                End If
            Else
                FSemErrosAlertas("Valor/voucher não encontrado", "")
                Exit Sub
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMDPTI1Conferencia_FormClosing(sender As Object,
                                            e As FormClosingEventArgs) _
        Handles MyBase.FormClosing
        Try
            If aConferirTxt.Text = "" Then
                If File.Exists(wArquivo) Then File.Delete(wArquivo)
            Else
                ' Button1 (Yes) is the default, so pressing Enter saves. Choosing No leaves any
                ' existing file as it is.
                If MessageBox.Show("Quer salvar esta conferência?",
                                   wpProjeto,
                                   MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    File.WriteAllText(wArquivo,
                                      aConferirTxt.Text &
                                      "|" & ConferidosTxt.Text)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) _
        Handles SairBtn.Click
        ' Closing still runs FormClosing, so the save prompt appears here too.
        Close()
    End Sub
End Class
