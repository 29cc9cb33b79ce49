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

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar("Nenhum lançamento encontrado")
    End Sub

    Private Sub DeLbl_Click(sender As Object, e As EventArgs) Handles DeLbl.Click
        DePkr.Visible = Not DePkr.Visible
    End Sub

    Private Sub AteLbl_Click(sender As Object, e As EventArgs) Handles AteLbl.Click
        AtePkr.Visible = Not AtePkr.Visible
    End Sub

    ''' <summary>
    ''' A new period or company no longer matches the payments listed, so they can no longer be
    ''' paid or released until the next search.
    ''' </summary>
    Private Sub PeriodoEmpresa_Changed(sender As Object, e As EventArgs) Handles DePkr.ValueChanged, AtePkr.ValueChanged, EmpresaCbx.SelectedIndexChanged
        PagarGerarRemessaBtn.Enabled = False
        LiberarBtn.Enabled = False
    End Sub

    ''' <summary>
    ''' The payment date picked becomes the "pago em" date used when paying without a remittance.
    ''' </summary>
    Private Sub PagarEmPkr_ValueChanged(sender As Object, e As EventArgs) Handles PagarEmPkr.ValueChanged
        PagoEmTxt.Text = PagarEmPkr.Value.ToShortDateString
    End Sub

    ''' <summary>
    ''' Follows FRMLDPP1: the pay button turns into the remittance button for situação 3, the
    ''' results are cleared and the account list is loaded for the situação chosen.
    ''' </summary>
    Private Sub SituacaoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SituacaoCbx.SelectedIndexChanged
        PagarGerarRemessaBtn.Text = If(SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa, "&2-Remessa", "&2-Pagar")
        PagarGerarRemessaBtn.Enabled = False
        LiberarBtn.Enabled = False
        DvwResumo.Visible = False
        DvwPagamentos.Visible = False
        FavorecidoGbx.Visible = False
        CarregarContas()
    End Sub

    ''' <summary>
    ''' Fills ContaCbx: for situação 3 the master accounts with entries waiting for a remittance
    ''' (only PIX ones when SomentePix), otherwise the active accounts of the group of setting
    ''' "FRMLDPI1-PfjGrupo x Contas".
    ''' </summary>
    Private Sub CarregarContas()
        Dim lContas As New List(Of String) From {"Conta"}
        Try
            If SituacaoCbx.SelectedIndex = LDP.ELdpSituacao.GerandoRemessa Then
                wSelect = String.Format(wCfjSelectGerarRemessa, vbCrLf, If(SomentePix, "", "not "))
            Else
                wSelect = String.Format(wCfjSelectOutrasSituacoes, vbCrLf, FSqlNumeric(Val(wPfjGrupoContas), ",", False))
            End If
            lContas.AddRange(FSqlSelectListInteger(wSelect).Select(Function(x) x.ToString))
            ContaCbx.DataSource = lContas
            ContaCbx.SelectedIndex = If(lContas.Count = 2, 1, 0)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ContaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContaCbx.SelectedIndexChanged
        CtaNomeTxt.Text = If(ContaCbx.SelectedIndex > 0, New CFJ(CInt(Val(ContaCbx.SelectedItem)), True).Nome, "")
    End Sub

    Private Sub DarfBtn_Click(sender As Object, e As EventArgs) Handles DarfBtn.Click
        Call New FRMLDPI3().Show()
    End Sub

    Private Sub GpsBtn_Click(sender As Object, e As EventArgs) Handles GpsBtn.Click
        Call New FRMLDPI2().Show()
    End Sub

    ''' <summary>
    ''' Prints what the screen lists: the entries report (RelatConfImpressao) or the grid of the
    ''' last statement, balance or search (aImpressaoDvw).
    ''' </summary>
    Private Sub ImpressaoBtn_Click(sender As Object, e As EventArgs) Handles ImpressaoBtn.Click
        Try
            If DvwLancamentos.Visible And aImpressaoDvw Is aRelatConf Then
                RelatConfImpressao()
            ElseIf aImpressaoDvw IsNot Nothing And DvwPesquisa.Visible Then
                FDvwImpressao(Me, DvwPesquisa, aImpressaoDvw, New String() {}, 1024, 0, "R", False)
            Else
                FMsg("Nada a imprimir", MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new entry: the entry fields are opened for typing.
    ''' </summary>
    Private Sub NovoBtn_Click(sender As Object, e As EventArgs) Handles NovoBtn.Click
        IniciarLancamento(False)
    End Sub

    ''' <summary>
    ''' Saves the DARF/GPS slips read into DvwPesquisa (GravarDarfGps), otherwise the entry of the
    ''' fields (GravarLancamento).
    ''' </summary>
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        If DvwPesquisa.Visible And FTexto(DvwPesquisa.Tag, 0) = wDarfGps Then GravarDarfGps() Else GravarLancamento()
    End Sub

    ''' <summary>
    ''' Writes the entry of the fields through aLdpInsertUpdate: a new one (NOVO) in the situação of
    ''' "FRMLDPI1-situação novos pagamentos", or the one shown for ALTERAÇÃO (ExibirLancamento),
    ''' which must still hold the last change (LdpPagoEm) it was read with. The description is the
    ''' history's name followed by the complement, as ExibirLancamento splits it.
    ''' </summary>
    Private Sub GravarLancamento()
        Try
            If Not FTxtCorretos({ContaIdTxt, HistoricoTxt, PagamentoTxt, VrPagamentoTxt}, True) Then Exit Sub
            If Not AlteracaoTxt.Visible Then cLdpAtual = New LDP
            aLdpInsertUpdate(1) = String.Format(aLdpInsertUpdate(0), New Object() {vbCrLf,
                                                FSqlData(PagamentoTxt.Text, ","),
                                                FSqlNumeric(Fdecimal(VrPagamentoTxt.Text), ",", True),
                                                FSqlNumeric(cHTR.Historico, ",", True),
                                                FSqlStr($"{cHTR.Nome} {ComplementoTxt.Text}".Trim, True, ","),
                                                FSqlNumeric(cCfjDebito.ContaId, ",", True),
                                                FSqlStr(wpLogin, True, ","),
                                                FSqlStr(wpLogin, True, ","),
                                                FSqlStr(wpLogin, True, ","),
                                                FSqlData(cLdpAtual.Pagamento, ","),
                                                FSqlNumeric(If(AlteracaoTxt.Visible, cLdpAtual.Situacao, wSituacaoNovosPagamentos), ",", True),
                                                FSqlNumeric(cPfjRef.Cadastro, ",", True),
                                                FSqlNumeric(cPfjFavorecido.Cadastro, ",", True),
                                                FSqlNumeric(Val(FormaPagamentoCbx.SelectedItem), ",", True),
                                                FSqlStr(FormaPagamentoTxt.Text, True, ","),
                                                FSqlNumeric(cCfjFavorecido.ContaId, ",", True),
                                                FSqlNumeric(Val(TipoAplicacaoCbx.SelectedItem), ",", True),
                                                FSqlNumeric(cGRP.GrupoId, ",", True),
                                                FSqlNumeric(cCfjFavorecido.Banco, ",", True),
                                                FSqlNumeric(cCfjFavorecido.Agencia, ",", True),
                                                FSqlStr(cCfjFavorecido.AgenciaDv, True, ","),
                                                FSqlNumeric(cCfjFavorecido.TipoConta, ",", True),
                                                FSqlNumeric(cCfjFavorecido.Conta, ",", True),
                                                FSqlStr(cCfjFavorecido.ContaDv, True, ","),
                                                FSqlNumeric(cCfjFavorecido.Pessoa, ",", True),
                                                FSqlNumeric(cCfjFavorecido.CpfCnpj, ",", True),
                                                FSqlStr(cCfjFavorecido.Nome, True, ","),
                                                FSqlStr(If(AlteracaoTxt.Visible, "A", "I"), True, ","),
                                                FSqlNumeric(cLdpAtual.Lancamento, ",", True),
                                                FSqlDataHora(cLdpAtual.PagoEm, ",", True),
                                                FSqlNumeric(0, ",", True),
                                                FSqlNumeric(0, ",", True),
                                                FSqlNumeric(If(GravarGrupoIdEmLdpGrupoIdContabil, cGRP.GrupoId, cLdpAtual.GrupoIdContabil), ",", True)})
            ' The batch answers "lançamento|" or "0|message".
            aStatus = (FTexto(FSqlExecuteScalar(aLdpInsertUpdate(1)), 0) & "|").Split("|")
            If Not FSemErrosAlertas(aStatus(1), "") Then Exit Sub
            FTxtTextoCor(TotalTxt, $"Lançamento {aStatus(0)} gravado", Color.LightGreen, True)
            IniciarLancamento(True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ImagemPbx_MouseClick(sender As Object, e As MouseEventArgs) Handles ImagemPbx.MouseClick
        OcultarImagem()
    End Sub

End Class
