Partial Public Class FRMCLDI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the screen into CldAtual field by field (aCldCampos and lObjCampos line up, as in
    ''' PreencherCampos) and saves it: CLD.FInsert for a new contract, CLD.FUpdate against the copy
    ''' read (CldAnterior) otherwise. Fields the screen does not show keep the values read.
    ''' </summary>
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            ' Validation of the text boxes comes first. When it does not pass, nothing has been
            ' copied into CldAtual yet, so a refused save leaves the object as it was.
            If Not FTxtCorretos(lObjCampos.OfType(Of TextBox).ToArray) Then Exit Sub
            For iCampo As Integer = 0 To aCldCampos.Length - 1
                ' The property is found by dropping the three-letter table prefix from the column
                ' name. For example, "CldConveniada" gives the property Conveniada and
                ' "CldCpfCnpj" gives CpfCnpj.
                Dim wPropriedade = GetType(CLD).GetProperty(aCldCampos(iCampo).Substring(3))
                ' The control comes from lObjCampos by the same index, so the loop depends only on
                ' the two lists keeping the same order.
                Dim wCampo As Object = lObjCampos.Item(iCampo)
                Dim wValor As Object
                ' The change-stamp columns are never copied from the screen. UsuarioAlt is set
                ' after the loop from the login, and CldDtHrAlt is not set in this method.
                If {"CldDtHrAlt", "CldUsuarioAlt"}.Contains(aCldCampos(iCampo)) Then Continue For
                If TypeOf wCampo Is CheckBox Then
                    ' CldConveniada is kept as 1 (yes) or 2 (no).
                    wValor = If(aCldCampos(iCampo) = "CldConveniada", If(wCampo.Checked, 1, 2), wCampo.Checked)
                ElseIf TypeOf wCampo Is ComboBox Then
                    ' TipoPixCbx shows codes 20 to 24 from index 1 (PreencherCampos adds 1, Mod 20).
                    wValor = If(wCampo Is TipoPixCbx And wCampo.SelectedIndex > 0, wCampo.SelectedIndex + 19, Math.Max(wCampo.SelectedIndex, 0))
                ElseIf wPropriedade.PropertyType Is GetType(String) Then
                    wValor = CType(wCampo, TextBox).Text
                ElseIf wPropriedade.PropertyType Is GetType(Date) Then
                    ' The If operator types its result as Date, so an empty or invalid entry
                    ' becomes Date's default value rather than a null.
                    wValor = If(IsDate(wCampo.Text), CDate(wCampo.Text), Nothing)
                ElseIf aCldCampos(iCampo) = "CldCpfCnpj" Then
                    ' Only the digits of the masked text are kept and read by Val. For example,
                    ' "123.456.789-09" becomes 12345678909.
                    wValor = Val(FSoAlgarismos(wCampo.Text))
                Else
                    ' Every remaining field is numeric and goes through Fdecimal.
                    ' Convert.ChangeType then turns the value into the property's own type, such
                    ' as Integer.
                    wValor = Fdecimal(wCampo.Text)
                End If
                wPropriedade.SetValue(CldAtual, Convert.ChangeType(wValor, wPropriedade.PropertyType))
            Next
            ' The user of the change comes from the login, not from the screen.
            CldAtual.UsuarioAlt = wpLogin
            ' A new contract is inserted. An existing one is updated with the copy read passed
            ' alongside. The status text returned by either call is what FSemErrosAlertas checks.
            wStatus = If(wOperacao = EOPeracao.Inclusao, CLD.FInsert(CldAtual), CLD.FUpdate(CldAtual, CldAnterior))
            If FSemErrosAlertas(wStatus, "") Then
                Inicializar()
                FTxtTextoCor(StatusTxt, $"Contrato {CldAtual.Contrato} gravado", Color.LightGreen, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Holds the invoice of the current row of DvwTitulos (wFtr…), shows its NF data and enables the
    ''' NF buttons (blocked once the NF went in a remittance, unless permission 37) and the payment
    ''' reversal (paid invoices, within the reversal period).
    ''' </summary>
    Private Sub DvwTitulos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwTitulos.CurrentCellChanged
        Try
            InicializarNf()
            EstornarPagamentoBtn.Enabled = False
            ' With no current cell the index is -1, which AlterarVencimentoBtn,
            ' EstornarPagamentoBtn and both view buttons test before they use the cached wFtr
            ' values.
            wFtrRowIndex = If(DvwTitulos.CurrentCell Is Nothing, -1, DvwTitulos.CurrentCell.RowIndex)
            If wFtrRowIndex < 0 Then Exit Sub
            ' These values cache the row's keys so that the NF, due-date and reversal handlers use
            ' the invoice chosen here.
            wFtrEmpresa = FInteiro(DvwTitulos("empresa", wFtrRowIndex).Value)
            wFtrFatura = FInteiro(DvwTitulos("fatura", wFtrRowIndex).Value)
            wFtrNf = FInteiro(DvwTitulos("NF", wFtrRowIndex).Value)
            wFtrCodigoVerificacao = FTexto(DvwTitulos("cód.verif", wFtrRowIndex).Value, 0)
            ' A cell that does not hold a date leaves wFtrNfEmitidaEm as Nothing, which is shown
            ' as empty text below.
            wFtrNfEmitidaEm = If(IsDate(DvwTitulos("emissão NF", wFtrRowIndex).Value), CDate(DvwTitulos("emissão NF", wFtrRowIndex).Value), Nothing)
            wFtrRemessaNf = FInteiro(DvwTitulos("remessa NF", wFtrRowIndex).Value)
            NfTxt.Text = If(wFtrNf = 0, "", wFtrNf.ToString)
            CodigoVerificacaoTxt.Text = wFtrCodigoVerificacao
            NfEmitidaEmDataTxt.Text = If(wFtrNfEmitidaEm = Nothing, "", wFtrNfEmitidaEm.ToShortDateString)
            NfEmitidaEmHoraTxt.Text = If(wFtrNfEmitidaEm = Nothing, "", Format(wFtrNfEmitidaEm, "HH:mm:ss"))
            ' Editing is allowed when the NF is in no remittance (0) or the user holds the
            ' permission to ignore one. The delete button is enabled only once an NF number
            ' exists.
            If wFtrRemessaNf = 0 Or PodeDesconsiderarNfMesmoComRemessa Then
                FTxtReadOnly({NfTxt, CodigoVerificacaoTxt, NfEmitidaEmDataTxt, NfEmitidaEmHoraTxt}, False, False)
                GravarDadosNfBtn.Enabled = True
                ApagarDadosNfBtn.Enabled = wFtrNf > 0
            End If
            Dim wPagamento As Object = DvwTitulos("pagamento", wFtrRowIndex).Value
            ' Reversal needs the permission, situação 2 and a payment date no older than
            ' wPrazoMaximoParaEstornoDePagamentos days. For example, with 30 days and today on the
            ' 31st, a payment on the 1st of the same month still qualifies, while one on the last
            ' day of the previous month does not.
            EstornarPagamentoBtn.Enabled = PodeEstornarPagamentoDeFatura And FInteiro(DvwTitulos("situação", wFtrRowIndex).Value) = 2 AndAlso
                                           IsDate(wPagamento) AndAlso CDate(wPagamento) >= Today.AddDays(-wPrazoMaximoParaEstornoDePagamentos)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwAlteracoes_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwAlteracoes.CurrentCellChanged
        ' Without a current cell there is no row whose changes could be shown.
        If DvwAlteracoes.CurrentCell Is Nothing Then Exit Sub
        AlteracoesTxt.Text = FTexto(DvwAlteracoes("alterações", DvwAlteracoes.CurrentCell.RowIndex).Value, 0)
    End Sub

    ''' <summary>
    ''' Moves the due date of the selected unpaid invoice to NovoVencimentoTxt (the rule of
    ''' DBT.AlterarVencimento: one open title, at most 90 days away).
    ''' </summary>
    Private Sub AlterarVencimentoBtn_Click(sender As Object, e As EventArgs) Handles AlterarVencimentoBtn.Click
        Try
            ' Whether an invoice is selected is decided by the cached row index, not by the grid's
            ' current cell.
            If wFtrRowIndex < 0 Then FMsg("Selecione a fatura", MessageBoxIcon.Exclamation) : Exit Sub
            If Not FTxtCorretos({NovoVencimentoTxt}) Then Exit Sub
            Dim wVencimento As Date = CDate(DvwTitulos("vencimento", wFtrRowIndex).Value)
            Dim wNovoVencimento As Date = CDate(NovoVencimentoTxt.Text)
            ' The limit applies to the distance in either direction. From a due date on the 10th,
            ' any new date from 90 days before to 90 days after is accepted.
            If Math.Abs((wNovoVencimento - wVencimento).Days) > 90 Then FMsg("Variação do vencimento maior que 90 dias", MessageBoxIcon.Exclamation) : Exit Sub
            If FYesNo($"Quer realmente alterar o vencimento da fatura {wFtrFatura} para {wNovoVencimento.ToShortDateString}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' The old due date and a zero or null payment are part of the filter. If another user
            ' paid the title or moved its date in the meantime, the update matches no row and the
            ' message below is shown instead.
            Using wCommand As New SqlClient.SqlCommand("update TB_DBT set DbtVencimento=@NovoVencimento, DbtAlterado=1 where DbtEmpresa=@Empresa and DbtTipo=1 and DbtDocumento=@Fatura and" &
                                                       " DbtVencimento=@Vencimento and isnull(DbtVrPagamento,0)=0", JalviRenSql.Connection)
                wCommand.Parameters.AddWithValue("@NovoVencimento", wNovoVencimento)
                wCommand.Parameters.AddWithValue("@Empresa", wFtrEmpresa)
                wCommand.Parameters.AddWithValue("@Fatura", wFtrFatura)
                wCommand.Parameters.AddWithValue("@Vencimento", wVencimento)
                ' Exactly one changed row counts as success. The grid cell is then updated in
                ' place, without reloading the titles.
                If wCommand.ExecuteNonQuery = 1 Then DvwTitulos("vencimento", wFtrRowIndex).Value = wNovoVencimento Else FMsg("Título não encontrado ou já pago", MessageBoxIcon.Exclamation)
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarDadosNfBtn_Click(sender As Object, e As EventArgs) Handles GravarDadosNfBtn.Click
        Dim wEmitidaEm As Date
        ' All three NF fields are required. The date and time boxes are joined and parsed as one
        ' value, and an NF of 0 or an empty code is refused.
        If Not Date.TryParse($"{NfEmitidaEmDataTxt.Text} {NfEmitidaEmHoraTxt.Text}", wEmitidaEm) Or FInteiro(NfTxt.Text) = 0 Or CodigoVerificacaoTxt.Text = "" Then
            FMsg("Informe NF, código de verificação e emissão", MessageBoxIcon.Exclamation) : Exit Sub
        End If
        ' A limit of 0 or less turns the check off. Otherwise the issue date may lie that many
        ' days before or after today; for example, a limit of 5 accepts from five days ago to five
        ' days ahead.
        If wDiasLimiteDadosNf > 0 And Math.Abs((Today - wEmitidaEm.Date).Days) > wDiasLimiteDadosNf Then
            FMsg($"Emissão fora do limite de {wDiasLimiteDadosNf} dias", MessageBoxIcon.Exclamation) : Exit Sub
        End If
        GravarApagarDadosNf(FInteiro(NfTxt.Text), CodigoVerificacaoTxt.Text, wEmitidaEm)
    End Sub

    Private Sub ApagarDadosNfBtn_Click(sender As Object, e As EventArgs) Handles ApagarDadosNfBtn.Click
        ' Clearing passes DBNull for all three values, so the columns become null in TB_FTR.
        If FYesNo($"Apaga os dados da NF {wFtrNf} da fatura {wFtrFatura}?", MessageBoxDefaultButton.Button2) = DialogResult.Yes Then GravarApagarDadosNf(DBNull.Value, DBNull.Value, DBNull.Value)
    End Sub

    ''' <summary>
    ''' Writes (or clears, with DBNull) the NF number, verification code and issue time of the
    ''' selected invoice, while it still holds the NF shown, and logs the change in TB_OCR.
    ''' </summary>
    Private Sub GravarApagarDadosNf(wNf As Object, wCodigoVerificacao As Object, wEmitidaEm As Object)
        Try
            ' The update filters on the NF cached when the row was selected, with a missing NF
            ' compared as 0. A change made by another user in between therefore matches no row.
            ' The TB_OCR entry is written only when @@RowCount shows that one row changed.
            Using wCommand As New SqlClient.SqlCommand("update TB_FTR set FtrNf=@Nf, FtrCodigoVerificacao=@CodigoVerificacao, FtrNfEmitidaEm=@EmitidaEm" &
                                                       " where FtrEmpresa=@Empresa and FtrFatura=@Fatura and isnull(FtrNf,0)=@NfAnterior" & vbCrLf &
                                                       "if @@RowCount=1 insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia)" &
                                                       " values ('TB_FTR', ltrim(str(@Empresa))+'|'+ltrim(str(@Fatura)), SysDateTime(), @Usuario, @Ocorrencia)", JalviRenSql.Connection)
                wCommand.Parameters.AddWithValue("@Nf", wNf)
                wCommand.Parameters.AddWithValue("@CodigoVerificacao", wCodigoVerificacao)
                wCommand.Parameters.AddWithValue("@EmitidaEm", wEmitidaEm)
                wCommand.Parameters.AddWithValue("@Empresa", wFtrEmpresa)
                wCommand.Parameters.AddWithValue("@Fatura", wFtrFatura)
                wCommand.Parameters.AddWithValue("@NfAnterior", wFtrNf)
                wCommand.Parameters.AddWithValue("@Usuario", wpLogin)
                ' The log text records the old NF and the new one, or empty when clearing. For
                ' example, the text reads from "0" to "123" when a first NF is entered.
                wCommand.Parameters.AddWithValue("@Ocorrencia", $"Dados NF alterados de ""{wFtrNf}"" para ""{If(IsDBNull(wNf), "", wNf)}""")
                ' A result of 0 means the update matched no row, so neither the grid nor the
                ' cached values are touched.
                If wCommand.ExecuteNonQuery = 0 Then FMsg("Fatura alterada por outro usuário", MessageBoxIcon.Exclamation) : Exit Sub
            End Using
            ' The grid is patched in place, and the cell-change handler is then called directly.
            ' This refreshes the wFtr cache, so the next save compares against the new NF and the
            ' buttons match it.
            DvwTitulos("NF", wFtrRowIndex).Value = wNf
            DvwTitulos("cód.verif", wFtrRowIndex).Value = wCodigoVerificacao
            DvwTitulos("emissão NF", wFtrRowIndex).Value = wEmitidaEm
            DvwTitulos_CurrentCellChanged(DvwTitulos, EventArgs.Empty)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the payment of the selected invoice as FRMDBTC2 does: TB_FTR and TB_DBT payment
    ''' fields cleared, the title open again, the old payment logged in TB_OCR.
    ''' </summary>
    Private Sub EstornarPagamentoBtn_Click(sender As Object, e As EventArgs) Handles EstornarPagamentoBtn.Click
        Try
            If wFtrRowIndex < 0 Then Exit Sub
            If FYesNo($"Estorna o pagamento da fatura {wFtrFatura}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' The select finds only a paid title (DbtSituacao 2), so @Ocorrencia stays null when
            ' the title is missing or already reversed, and the else branch reports that. Each
            ' isnull drops a part whose column is null. The two updates and the log run only
            ' inside begin…end, where the title returns to situação 1 with its payment columns
            ' nulled.
            Using wCommand As New SqlClient.SqlCommand(
                "declare @Ocorrencia varchar(max)" & vbCrLf &
                "select @Ocorrencia='Pagamento estornado:'+isnull(' conta '+ltrim(str(DbtCtaConta)),'')+isnull(' data '+convert(char(10), DbtPagamento, 103),'')+isnull(' R$ '+ltrim(str(DbtVrPagamento,13,2)),'')" &
                " from TB_DBT where DbtEmpresa=@Empresa and DbtTipo=1 and DbtDocumento=@Fatura and DbtSituacao=2" & vbCrLf &
                "if @Ocorrencia is not null" & vbCrLf & "begin" & vbCrLf &
                "  update TB_FTR set FtrPagamento=null, FtrVrPagamento=null where FtrEmpresa=@Empresa and FtrFatura=@Fatura" & vbCrLf &
                "  update TB_DBT set DbtPagamento=null, DbtVrPagamento=null, DbtCtaConta=null, DbtSituacao=1, DbtDiasAtraso=null, DbtVrMultaMora=null, DbtVrDiferenca=null, DbtPcDiferenca=null," &
                " DbtDtHrPgt=null, DbtUsuarioPgt=null, DbtCredito=null, DbtFormaPagamento=null where DbtEmpresa=@Empresa and DbtTipo=1 and DbtDocumento=@Fatura and DbtSituacao=2" & vbCrLf &
                "  insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_DBT', ltrim(str(@Empresa))+'|1|'+ltrim(str(@Fatura)), SysDateTime(), @Usuario, @Ocorrencia)" & vbCrLf &
                "  select ''" & vbCrLf & "end" & vbCrLf & "else" & vbCrLf & "  select 'Fatura inexistente ou alterada'", JalviRenSql.Connection)
                wCommand.Parameters.AddWithValue("@Empresa", wFtrEmpresa)
                wCommand.Parameters.AddWithValue("@Fatura", wFtrFatura)
                wCommand.Parameters.AddWithValue("@Usuario", wpLogin)
                ' On success the whole contract is read again, so the grid shows the reopened
                ' title.
                If FSemErrosAlertas(FTexto(wCommand.ExecuteScalar, 0), "") Then PreencherCampos(CldAtual.Contrato)
            End Using
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected invoice's NF on the city's site (setting "Padrão link NFe") in the browser.
    ''' </summary>
    Private Sub VisualizarNfBtn_Click(sender As Object, e As EventArgs) Handles VisualizarNfBtn.Click
        ' Building the link needs both the NF number and its verification code.
        If wFtrRowIndex < 0 Or wFtrNf = 0 Or wFtrCodigoVerificacao = "" Then FMsg("Selecione uma fatura com NF", MessageBoxIcon.Exclamation) : Exit Sub
        ' Only the two link patterns below are handled, and any other setting value does nothing.
        If PadraoLinkNfe = "NF São Paulo" Then
            ExibirLink($"https://nfe.prefeitura.sp.gov.br/contribuinte/notaprint.aspx?inscricao={lEmpresaDados(wFtrEmpresa).Ccm}&nf={wFtrNf}&verificacao={wFtrCodigoVerificacao}")
        ElseIf PadraoLinkNfe = "GINFES/4" Then
            ExibirLink($"http://visualizar.ginfes.com.br/report/consultarNota?__report=nfs_ver4&cdVerificacao={wFtrCodigoVerificacao}&numNota={wFtrNf}&cnpjPrestador={lEmpresaDados(wFtrEmpresa).CpfCnpjMask}")
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected invoice's summary page (FtrUrlResumo, under the company's image site).
    ''' </summary>
    Private Sub VisualizarFatBtn_Click(sender As Object, e As EventArgs) Handles VisualizarFatBtn.Click
        If wFtrRowIndex < 0 OrElse FTexto(DvwTitulos("resumo", wFtrRowIndex).Value, 0) = "" Then FMsg("Selecione uma fatura com resumo", MessageBoxIcon.Exclamation) : Exit Sub
        ' The link is the company's image-site prefix followed directly by the stored summary
        ' path, with no separator added.
        ExibirLink(lEmpresaDados(wFtrEmpresa).ImgSrc & FTexto(DvwTitulos("resumo", wFtrRowIndex).Value, 0))
    End Sub

    Private Sub ExibirLink(wUrl As String)
        ' The URL is wrapped in a one-frame HTML page, and that page is passed to FExibirHtml with
        ' the path Fatura.html in the documents folder.
        FExibirHtml($"{wpPastaDocumentos}\Fatura.html", $"<!DOCTYPE html>{vbCrLf}<html>{vbCrLf}    <frameset cols=""100%"">{vbCrLf}        <frame src=""{wUrl}"" />{vbCrLf}    </frameset>{vbCrLf}</html>")
    End Sub

    ''' <summary>
    ''' Re-masks the CPF/CNPJ typed for the person type chosen (1 CPF, 2 CNPJ), as PreencherCampos does.
    ''' </summary>
    Private Sub CldPessoaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CldPessoaCbx.SelectedIndexChanged
        ' There is nothing to re-mask when no digits were typed.
        If FSoAlgarismos(CpfCnpjTxt.Text) = "" Then Exit Sub
        ' Index 1 applies an 11-digit CPF mask and index 2 a 14-digit CNPJ mask, while any other
        ' index leaves the text as it is.
        If CldPessoaCbx.SelectedIndex = 1 Then CpfCnpjTxt.Text = FFormat(FSoAlgarismos(CpfCnpjTxt.Text), "###.###.###-##", True)
        If CldPessoaCbx.SelectedIndex = 2 Then CpfCnpjTxt.Text = FFormat(FSoAlgarismos(CpfCnpjTxt.Text), "##.###.###/####-##", True)
    End Sub

    ''' <summary>
    ''' The partners' percentage only applies to a partner (conveniada) contract.
    ''' </summary>
    Private Sub ConveniadaChk_CheckedChanged(sender As Object, e As EventArgs) Handles ConveniadaChk.CheckedChanged
        PcConveniadasTxt.Enabled = ConveniadaChk.Checked
    End Sub

End Class
