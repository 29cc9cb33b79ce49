Partial Public Class FRMLDPI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The entry numbers typed or pasted into LancamentosTxt (one a line or separated by commas) are
    ''' listed in DvwLancamentos, where ExcluirLancamentosBtn deletes them and ProcessarBtn pays them.
    ''' Pesquisar detaches this handler while it clears the box.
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
                ProcessarBtn.Enabled = False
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
            ProcessarBtn.Enabled = PodeImportarPlanilhaDePagamentos And wTabela.Rows.Count > 0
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

    ''' <summary>
    ''' DARF and GPS open as screens of the main window before they show, as AbrirForm opens its
    ''' screens: under Mono, one made a screen of it only in its Load (FFrmLoadWLS) still gets paint
    ''' and mouse events once closed, whose errors end the program.
    ''' </summary>
    Private Sub DarfBtn_Click(sender As Object, e As EventArgs) Handles DarfBtn.Click
        FRMLDPI3.aCfjselect = aCfjSelect : FRMLDPI3.wSelectGtr = wSelectGtr : FRMLDPI3.wInsertLdpGtr = wInsertLdpGtr
        Call New FRMLDPI3 With {.MdiParent = MdiParent}.Show()
    End Sub

    Private Sub GpsBtn_Click(sender As Object, e As EventArgs) Handles GpsBtn.Click
        FRMLDPI2.aCfjselect = aCfjSelect : FRMLDPI2.wSelectGtr = wSelectGtr : FRMLDPI2.wInsertLdpGtr = wInsertLdpGtr
        Call New FRMLDPI2 With {.MdiParent = MdiParent}.Show()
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

    ''' <summary>
    ''' Lists in DvwNfPrestadores the providers' NFs of a São Paulo NFS-e file (a header and detail
    ''' lines "2" of layout 1 or 4, NfSpSaoPaulo), each with the PIX key of the provider's active
    ''' account and the link to the NF.
    ''' </summary>
    Private Sub NfPrestadoresBtn_Click(sender As Object, e As EventArgs) Handles NfPrestadoresBtn.Click
        Dim cCabecalho As NfSpSaoPaulo.Cabecalho, cNf As NfSpSaoPaulo.RetornoDetalheV1V4CSV, aPix() As String
        Try
            Ofd = New OpenFileDialog With {.Title = "Selecione o arquivo de NFs de prestadores", .InitialDirectory = PastaNfPrestadores, .Filter = "Arquivos de NFs|*.txt", .Multiselect = False}
            If Ofd.ShowDialog <> DialogResult.OK Then Exit Sub
            PastaNfPrestadores = IO.Path.GetDirectoryName(Ofd.FileName)
            Using wSr As New IO.StreamReader(Ofd.FileName, NfSpSaoPaulo.NfEncoding),
                  wCommand As New SqlClient.SqlCommand("select top 1 convert(varchar(3), CfjTipoPix)+'|'+CfjChavePix from TB_CFJ" & vbCrLf &
                                                       "       left join TB_PFJ on PfjCadastro=CfjCadastro" & vbCrLf &
                                                       "       where isnull(CfjCpfCnpj, PfjCpfCnpj)=@CpfCnpj and CfjSituacao=1 and CfjTipoPix>0 order by CfjContaId", JalviRenSql.Connection)
                cCabecalho = New NfSpSaoPaulo.Cabecalho("", FTexto(wSr.ReadLine, 0))
                If cCabecalho.Status = 0 Then FMsg("Arquivo de NFs não previsto", MessageBoxIcon.Exclamation) : Exit Sub
                FDvwCreate(DvwNfPrestadores, aDvwNfPrestadores, True, aDvwNfPrestadoresImpressao(4))
                wCommand.Parameters.Add("@CpfCnpj", SqlDbType.BigInt)
                While Not wSr.EndOfStream
                    wRegistro = wSr.ReadLine
                    If Not wRegistro.StartsWith("2") Then Continue While
                    cNf = New NfSpSaoPaulo.RetornoDetalheV1V4CSV(wRegistro, cCabecalho.Versao)
                    wCommand.Parameters("@CpfCnpj").Value = FInteiro(cNf.CpfCnpjPrestador)
                    aPix = (FTexto(wCommand.ExecuteScalar, 0) & "|").Split("|")
                    iRowIndex = DvwNfPrestadores.Rows.Add()
                    DvwNfPrestadores("Seq", iRowIndex).Value = iRowIndex + 1
                    DvwNfPrestadores("Data", iRowIndex).Value = cNf.EmissaoNf
                    DvwNfPrestadores("Nome", iRowIndex).Value = cNf.NomePrestador
                    DvwNfPrestadores(If(cNf.PessoaPrestador = 1, "Cpf", "Cnpj"), iRowIndex).Value = FCpfCnpj(cNf.PessoaPrestador, FTexto(cNf.CpfCnpjPrestador, 0), False)
                    DvwNfPrestadores("Ccm", iRowIndex).Value = cNf.CcmPrestador
                    DvwNfPrestadores("Nf", iRowIndex).Value = cNf.NumeroNf
                    DvwNfPrestadores("CodigoVerificacao", iRowIndex).Value = cNf.CodigoVerificacao
                    If cNf.CancelamentoNf > Date.MinValue Then DvwNfPrestadores("CanceladaEm", iRowIndex).Value = cNf.CancelamentoNf
                    DvwNfPrestadores("Valor", iRowIndex).Value = cNf.VrServicos
                    DvwNfPrestadores("TipoPix", iRowIndex).Value = aPix(0)
                    DvwNfPrestadores("ChavePix", iRowIndex).Value = aPix(1)
                    DvwNfPrestadores("Obs", iRowIndex).Value = If(cNf.Status = 0, "NF com erro", If(cNf.SituacaoNf = "C", "cancelada", If(aPix(0) = "", "prestador sem PIX", "")))
                    DvwNfPrestadores("LinkNf", iRowIndex).Value = wLinkNf.Replace("[Ccm]", cNf.CcmPrestador).Replace("[Nf]", cNf.NumeroNf).Replace("[CodigoVerificacao]", cNf.CodigoVerificacao)
                End While
            End Using
            FDvwAutoSize(DvwNfPrestadores, 1000)
            If DvwNfPrestadores.Rows.Count = 0 Then FMsg("Nenhuma NF encontrada no arquivo", MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' A click on the NF column shows the provider's NF from the prefeitura's site.
    ''' </summary>
    Private Sub DvwNfPrestadores_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwNfPrestadores.CellClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        If DvwNfPrestadores.Columns(e.ColumnIndex).Name <> "LinkNf" Then Exit Sub
        FExibirHtml($"{wpPastaDocumentos}\NfPrestador.html", $"<!DOCTYPE html>{vbCrLf}<html>{vbCrLf}    <frameset cols=""100%"">{vbCrLf}        <frame src=""{DvwNfPrestadores("LinkNf", e.RowIndex).Value}"" />{vbCrLf}    </frameset>{vbCrLf}</html>")
    End Sub

    ''' <summary>
    ''' A double click on an NF starts the entry that pays it: the provider (by CPF/CNPJ in the
    ''' payee type chosen), its PIX key, the NF's value and the date of "Pagar em".
    ''' </summary>
    Private Sub DvwNfPrestadores_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwNfPrestadores.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        IniciarLancamento(False)
        FavorecidoTxt.Text = FSoAlgarismos($"{DvwNfPrestadores("Cpf", e.RowIndex).Value}{DvwNfPrestadores("Cnpj", e.RowIndex).Value}")
        FavorecidoBtn_Click(FavorecidoBtn, EventArgs.Empty)
        ComplementoTxt.Text = $"NF {DvwNfPrestadores("Nf", e.RowIndex).Value}"
        FCbxSetItem(FormaPagamentoCbx, FInteiro(DvwNfPrestadores("TipoPix", e.RowIndex).Value))
        FormaPagamentoTxt.Text = FTexto(DvwNfPrestadores("ChavePix", e.RowIndex).Value, 0)
        PagamentoTxt.Text = PagarEmPkr.Value.ToShortDateString
        VrPagamentoTxt.Text = FdecimalMask(Fdecimal(DvwNfPrestadores("Valor", e.RowIndex).Value), True, False, 0)
    End Sub

    ''' <summary>
    ''' Pays the released entries listed from LancamentosTxt from the account chosen on the date of
    ''' "Pagar em", as Pagar does without a remittance, and marks each row with its result.
    ''' </summary>
    Private Sub ProcessarBtn_Click(sender As Object, e As EventArgs) Handles ProcessarBtn.Click
        Dim wPagos As Integer = 0
        Try
            If DvwLancamentos.Rows.Count = 0 Then Exit Sub
            If ContaCbx.SelectedIndex = 0 Then FMsg("Selecione a conta a ser debitada", MessageBoxIcon.Exclamation) : Exit Sub
            If FYesNo($"Confirma o pagamento de {DvwLancamentos.Rows.Count} lançamento(s) em {PagarEmPkr.Value.ToShortDateString}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            If Not DvwLancamentos.Columns.Contains("status") Then DvwLancamentos.Columns.Add("status", "status")
            Using wCommand As New SqlClient.SqlCommand("update TB_LDP set LdpSituacao=@SituacaoPago, LdpCtaConta=@CtaConta, LdpPagamento=@Pagamento, LdpPagoPor=@PagoPor, LdpPagoEm=SysDateTime()" & vbCrLf &
                                                       "       where LdpLancamento=@Lancamento and LdpSituacao=@SituacaoLiberado", JalviRenSql.Connection)
                wCommand.Parameters.AddWithValue("@SituacaoPago", CInt(LDP.ELdpSituacao.Pago))
                wCommand.Parameters.AddWithValue("@SituacaoLiberado", CInt(LDP.ELdpSituacao.Liberado))
                wCommand.Parameters.AddWithValue("@Pagamento", PagarEmPkr.Value.Date)
                wCommand.Parameters.AddWithValue("@CtaConta", FInteiro(ContaCbx.SelectedItem))
                wCommand.Parameters.AddWithValue("@PagoPor", wpLogin)
                wCommand.Parameters.Add("@Lancamento", SqlDbType.Int)
                For Each Row As DataGridViewRow In DvwLancamentos.Rows
                    wCommand.Parameters("@Lancamento").Value = FInteiro(Row.Cells("lanç").Value)
                    wStatus = If(wCommand.ExecuteNonQuery() = 1, "pago", "situação")
                    Row.Cells("status").Value = wStatus
                    wPagos += If(wStatus = "pago", 1, 0)
                Next
            End Using
            ProcessarBtn.Enabled = False
            FTxtTextoCor(TotalTxt, $"{wPagos} lançamento(s) pago(s)", If(wPagos = DvwLancamentos.Rows.Count, Color.LightGreen, Color.Yellow), True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows a PDF (a bill to be typed in, for instance) where the images are shown.
    ''' </summary>
    Private Sub ArquivoPdfBtn_Click(sender As Object, e As EventArgs) Handles ArquivoPdfBtn.Click
        Try
            Ofd = New OpenFileDialog With {.Title = "Selecione o arquivo PDF", .Filter = "Arquivos PDF|*.pdf", .Multiselect = False}
            If Ofd.ShowDialog <> DialogResult.OK Then Exit Sub
            Brw.Navigate(Ofd.FileName)
            Brw.Visible = True
            Brw.BringToFront()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' An application moves money into an investment of the debited account itself, so it is paid
    ''' by no payment form.
    ''' </summary>
    Private Sub TipoAplicacaoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoAplicacaoCbx.SelectedIndexChanged
        If TipoAplicacaoCbx.SelectedIndex > 0 Then FormaPagamentoCbx.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The "fechar" column closes the group or company search and the statement of income and
    ''' expenses shown over the results grid.
    ''' </summary>
    Private Sub DvwOutros_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwOutros.CellClick
        If e.ColumnIndex < 0 Then Exit Sub
        If DvwOutros.Columns(e.ColumnIndex).Name = "fechar" Then DvwOutros.Visible = False
    End Sub

    ''' <summary>
    ''' In the accounts, companies, payees, histories or groups found (aPesquisa), a double click on
    ''' the situação activates (1) or inactivates (2) the record, for users who may
    ''' (aPesquisaCampos names the grid's and the table's columns).
    ''' </summary>
    Private Sub DvwPesquisa_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPesquisa.CellDoubleClick
        Dim wId, wSituacao As Integer
        Try
            iPesquisa = Array.IndexOf(aPesquisa, FTexto(DvwPesquisa.Tag, 0))
            If iPesquisa < 0 Or e.RowIndex < 0 Or e.ColumnIndex < 0 Or Not PodeAtivarInativarCadastros Then Exit Sub
            aCamposDvwSql = aPesquisaCampos(iPesquisa).Split("|")
            If DvwPesquisa.Columns(e.ColumnIndex).Name <> aCamposDvwSql(EDvw.SituacaoDvw) Then Exit Sub
            wId = FInteiro(DvwPesquisa(aCamposDvwSql(EDvw.IdDvw), e.RowIndex).Value)
            wSituacao = If(FInteiro(DvwPesquisa(aCamposDvwSql(EDvw.SituacaoDvw), e.RowIndex).Value) = 1, 2, 1)
            If FYesNo($"{If(wSituacao = 1, "Ativar", "Inativar")} {aPesquisa(iPesquisa)}: {aCamposDvwSql(EDvw.IdDvw)} {wId}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            Using wCommand As New SqlClient.SqlCommand($"update {aCamposDvwSql(EDvw.TabelaSql)} set {aCamposDvwSql(EDvw.SituacaoSql)}=@Situacao, {aCamposDvwSql(EDvw.AlteradoPorSql)}=@AlteradoPor," &
                                                       $" {aCamposDvwSql(EDvw.AlteradoEmSql)}=SysDateTime() where {aCamposDvwSql(EDvw.IdSql)}=@Id", JalviRenSql.Connection)
                wCommand.Parameters.AddWithValue("@Situacao", wSituacao)
                wCommand.Parameters.AddWithValue("@AlteradoPor", wpLogin)
                wCommand.Parameters.AddWithValue("@Id", wId)
                wCommand.ExecuteNonQuery()
            End Using
            DvwPesquisa(aCamposDvwSql(EDvw.SituacaoDvw), e.RowIndex).Value = wSituacao
            DvwPesquisa(aCamposDvwSql(EDvw.AlteradoPorDvw), e.RowIndex).Value = wpLogin
            DvwPesquisa(aCamposDvwSql(EDvw.AlteradoEmDvw), e.RowIndex).Value = Now
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
