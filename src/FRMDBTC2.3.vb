' Handles a form's closing checkbox and search button: checking the visible checkbox forces the
' type selection to index 1 and hides the contact, actives and type controls, while unchecking
' shows them again.
Partial Public Class FRMDBTC2
    Inherits System.Windows.Forms.Form

    Private Sub FechamentoChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FechamentoChk.CheckedChanged
        ' When the condition is false, the current index is assigned back to itself, so the
        ' selection is left unchanged.
        TipoCbx.SelectedIndex = If((FechamentoChk.Visible And FechamentoChk.Checked), 1, TipoCbx.SelectedIndex)

        ContatoChk.Visible = If((FechamentoChk.Visible And FechamentoChk.Checked), False, True)

        AtivosLbl.Visible = If((FechamentoChk.Visible And FechamentoChk.Checked), False, True)
        AtivosCbx.Visible = If((FechamentoChk.Visible And FechamentoChk.Checked), False, True)

        TipoLbl.Visible = If((FechamentoChk.Visible And FechamentoChk.Checked), False, True)
        TipoCbx.Visible = If((FechamentoChk.Visible And FechamentoChk.Checked), False, True)
        ' This tests Checked alone, so the label text is also set when the checkbox is hidden.
        If FechamentoChk.Checked Then
            JalviRenFuncoes.FLblTexto(Me.PagamentoCreditoDeLbl, cPagamento, ":")
        End If

    End Sub
    Private Sub PesquisarBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PesquisarBtn.Click
        ' The grid is hidden before the search runs.
        DvwQRT.Visible = False
        Pesquisar()
    End Sub
End Class
