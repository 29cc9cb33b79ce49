Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The entry numbers typed or pasted into LancamentosTxt (one a line or separated by commas) are
    ''' listed in DvwLancamentos, where ExcluirLancamentosBtn deletes them. Pesquisar detaches this
    ''' handler while it clears the box.
    ''' </summary>
    Private Sub LancamentosTxt_TextChanged(sender As Object, e As EventArgs) Handles LancamentosTxt.TextChanged
        Dim wTabela As New DataTable
        Dim lParametros As New List(Of String)
        Try
            Using wCommand As New SqlClient.SqlCommand("", JalviRenSql.Connection)
                For Each wLancamento As Long In FStringIntegerList(LancamentosTxt.Text)
                    If wLancamento <= 0 Then Continue For
                    lParametros.Add($"@L{lParametros.Count}")
                    wCommand.Parameters.AddWithValue(lParametros.Last, wLancamento)
                Next
                ExcluirLancamentosBtn.Enabled = False
                ExcluirLancamentosBtn.Visible = lParametros.Count > 0
                DvwLancamentos.Visible = lParametros.Count > 0
                If lParametros.Count = 0 Then Exit Sub
                wCommand.CommandText = "select LdpLancamento[lanç], LdpData[data], LdpEmpresa[emp], LdpHistorico[hist], LdpDescricao[descrição], LdpValor[valor], LdpTipoPix[tip]," &
                                       " LdpSituacao[sit], LdpRemessa[remessa], LdpCtaConta[conta], LdpPagoEm[pago em] from TB_LDP" &
                                       $" where LdpLancamento in ({String.Join(", ", lParametros)}) order by LdpLancamento"
                wTabela.Load(wCommand.ExecuteReader)
            End Using
            DvwLancamentos.Tag = "Lançamentos a excluir"
            DvwLancamentos.DataSource = wTabela
            ExcluirLancamentosBtn.Enabled = PodeExcluirLancamentos And wTabela.Rows.Count > 0
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the entries listed from LancamentosTxt, each only while it still holds the values
    ''' shown (aLdpDelete), and marks each row with its result.
    ''' </summary>
    Private Sub ExcluirLancamentosBtn_Click(sender As Object, e As EventArgs) Handles ExcluirLancamentosBtn.Click
        Dim wExcluidos As Integer = 0
        Try
            If Not PodeExcluirLancamentos Or DvwLancamentos.Rows.Count = 0 Then Exit Sub
            If FYesNo($"Confirma a exclusão de {DvwLancamentos.Rows.Count} lançamento(s)?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            If Not DvwLancamentos.Columns.Contains("status") Then DvwLancamentos.Columns.Add("status", "status")
            For Each Row As DataGridViewRow In DvwLancamentos.Rows
                Dim cLdp As New LDP(FInteiro(Row.Cells("lanç").Value))
                aLdpDelete(1) = String.Format(aLdpDelete(0), vbCrLf, FSqlNumeric(cLdp.Lancamento, ",", True), FSqlData(cLdp.Data, ","), FSqlNumeric(cLdp.Historico, ",", True),
                                              FSqlNumeric(cLdp.Valor, ",", True), FSqlNumeric(cLdp.TipoPix, ",", True), FSqlNumeric(cLdp.Situacao, ",", True), FSqlDataHora(cLdp.PagoEm, ",", True))
                wStatus = FTexto(FSqlExecuteScalar(aLdpDelete(1)), 0)
                Row.Cells("status").Value = If(wStatus = "", "excluído", wStatus)
                wExcluidos += If(wStatus = "", 1, 0)
            Next
            ExcluirLancamentosBtn.Enabled = False
            FTxtTextoCor(TotalTxt, $"{wExcluidos} lançamento(s) excluído(s)", If(wExcluidos = DvwLancamentos.Rows.Count, Color.LightGreen, Color.Yellow), True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
