' Runs the payment grid of this form: it shows payee details for a registration, contract or
' prefix, marks pending payments as rejected or confirmed, posts debits or credits, and e-mails
' receipts. Each grid action reads row values by column name and filters rows by their obs text
' and situação. It then sends one SQL batch per row through FSqlExecuteScalar and writes the
' outcome back into obs, situação, valor or saldo. An empty result means success, other text is a
' message, and cINTERROMPER marks an exception already shown through FErro. wStatus and wUpdate
' are form-level fields shared by these routines.
Imports System.Data.SqlClient

Partial Public Class FRMLDPP1
  Inherits System.Windows.Forms.Form

#Region "Rotinas ao Inicializar"

#End Region

#Region "Exibir"

#End Region

#Region "Action"

#Region "Validação Banco / Agência / Conta"

#End Region

#Region "Pagamentos"

#End Region

#Region "Favorecido"
  ''' <summary>
  ''' Fills the shared FavorecidoGbx fields from up to two loaded objects. When both cMTR and cCLD
  ''' read with StatusLeitura 1, the cCLD block runs second and overwrites the first values. The box
  ''' stays hidden unless at least one read succeeds.
  ''' </summary>
  Private Sub ExibirFavorecido(ByVal wMatricula As Integer, ByVal wContrato As Integer, ByVal wPrefixo As String)
    cMTR = New MTR()
    cCLD = New CLD()
    If wMatricula > 0 Then cMTR = New MTR(wMatricula)
    If wContrato > 0 Then cCLD = New CLD(wContrato)
    ' A non-empty prefix reloads cMTR by prefix, replacing any load by wMatricula done just above.
    If wPrefixo <> "" Then cMTR = New MTR(wPrefixo)

    FavorecidoGbx.Visible = False

    If cMTR.StatusLeitura = 1 Then
      NomeTxt.Text = cMTR.Nome
      CpfCnpjLbl.Text = cMTR.CpfCnpjLiteral
      CpfCnpjTxt.Text = cMTR.CpfCnpjMask
      ' IndexOf returns -1 when the bank number is absent; the <= 0 test blanks the text in that
      ' case and also for the entry at index 0.
      Dim wBanco = lBancoNumero.IndexOf(cMTR.Banco.ToString)
      BancoTxt.Text = If(wBanco <= 0, "", lBancoNomeNumero(wBanco))
      TipoContaTxt.Text = If(cMTR.TipoConta <= 0, "", aTipoConta(cMTR.TipoConta))
      AgenciaEdvTxt.Text = cMTR.AgenciaEdv
      ContaEdvTxt.Text = cMTR.ContaEdv
      NomeTitularTxt.Text = cMTR.NomeTitular
      CpfCnpjTitularLbl.Text = cMTR.CpfCnpjTitularLiteral
      CpfCnpjTitularTxt.Text = cMTR.CpfCnpjTitularMask

      ' Situação 3 paints the prefix box Tomato; any other value keeps the normal window colour.
      FTxtTextoCor(LdpPrefixoTxt, cMTR.PrefixoStr, If(cMTR.Situacao = 3, Color.Tomato, SystemColors.Window), True)
      FavorecidoGbx.Visible = True
    End If
    If cCLD.StatusLeitura = 1 Then
      NomeTxt.Text = If(cCLD.NomeFantasia = "", cCLD.Nome, cCLD.NomeFantasia)
      CpfCnpjLbl.Text = If(cCLD.Pessoa = 1, "CPF:", "CNPJ:")
      CpfCnpjTxt.Text = FCpfCnpj(cCLD.Pessoa, cCLD.CpfCnpj, False)
      Dim wBanco = lBancoNumero.IndexOf(cCLD.Banco.ToString)
      BancoTxt.Text = If(wBanco <= 0, "", lBancoNomeNumero(wBanco))
      TipoContaTxt.Text = If(cCLD.TipoConta <= 0, "", aTipoConta(cCLD.TipoConta))
      AgenciaEdvTxt.Text = cCLD.AgenciaEdv
      ContaEdvTxt.Text = cCLD.ContaEdv
      NomeTitularTxt.Text = cCLD.NomeTitular
      CpfCnpjTitularLbl.Text = cCLD.CpfCnpjTitularLiteral
      CpfCnpjTitularTxt.Text = cCLD.CpfCnpjTitularMask

      ' The contract is shown with at least three digits, e.g. 42 becomes 042 and 1234 stays 1234.
      FTxtTextoCor(LdpPrefixoTxt, Format(cCLD.Contrato, "###000"), If(cCLD.Situacao = 3, Color.Tomato, SystemColors.Window), True)
      FavorecidoGbx.Visible = True
    End If

    ' Each titular label and text is shown only when that text is non-empty, so a blank holder
    ' hides both rows.
    If FavorecidoGbx.Visible Then
      NomeTitularLbl.Visible = NomeTitularTxt.Text <> ""
      NomeTitularTxt.Visible = NomeTitularTxt.Text <> ""
      CpfCnpjTitularLbl.Visible = CpfCnpjTitularTxt.Text <> ""
      CpfCnpjTitularTxt.Visible = CpfCnpjTitularTxt.Text <> ""
      FavorecidoGbx.Refresh()
    End If
  End Sub
#End Region

#End Region

#Region "Changed"

#End Region

#Region "Click"
  Private Sub BaixarSemRemessaChk_CheckedChanged(sender As Object, e As EventArgs) Handles BaixarSemRemessaChk.CheckedChanged
    BaixarSemRemessaChk.BackColor = If(BaixarSemRemessaChk.Checked, Color.Yellow, SystemColors.Control)
    PagamentoLbl.Visible = BaixarSemRemessaChk.Checked
    PagamentoTxt.Visible = BaixarSemRemessaChk.Checked
  End Sub
  Private Sub CobrarTarifaTedChk_CheckedChanged(sender As Object, e As EventArgs) Handles CobrarTarifaTedChk.CheckedChanged
    ' The warning label is visible exactly while the TED fee is not being charged.
    NaoCobrarTarifaTedLbl.Visible = Not CobrarTarifaTedChk.Checked
  End Sub
  Private Sub PagarGerarRemessaBtn_Click(sender As Object, e As EventArgs) Handles PagarGerarRemessaBtn.Click
    ' The action is chosen from the button caption, case-insensitively; a caption holding both
    ' phrases would run Pagar and then GerarRemessa.
    If PagarGerarRemessaBtn.Text.ToLower.Contains("pagar") Then Pagar()
    If PagarGerarRemessaBtn.Text.ToLower.Contains("gerar remessa") Then GerarRemessa()
  End Sub
  Private Sub RejeitadoBtn_Click(sender As Object, e As EventArgs) Handles RejeitadoBtn.Click
    Dim wDvwCell As DataGridViewCell = DvwPagamentos.CurrentCell
    Try
      If DvwPagamentos.Visible = False Or wDvwCell Is Nothing Then Exit Sub
      ' Exactly one selected row is required, since one rejection is sent per click.
      If DvwPagamentos.SelectedRows.Count = 0 Then
        FMsg("Indique o pagamento que foi rejeitado", MessageBoxIcon.Exclamation) : Exit Sub
      ElseIf DvwPagamentos.SelectedRows.Count > 1 Then
        FMsg("Indique uma rejeição de cada vez", MessageBoxIcon.Exclamation) : Exit Sub
      End If
      ' The cell is re-read from the selected row, so the row index used below is the selection's,
      ' not that of a current cell on another row.
      wDvwCell = DvwPagamentos.SelectedRows(0).Cells(wDvwCell.ColumnIndex)

      Dim wObs = FTexto(DvwPagamentos.Item("obs", wDvwCell.RowIndex).Value, 0)
      Dim wSituacao = CInt(FInteiro(DvwPagamentos.Item("situação", wDvwCell.RowIndex).Value))
      ' Only rows with an empty obs that are still AguardandoRetorno are sent; any other row is
      ' ignored without a message.
      If wObs = "" And wSituacao = LDP.ELdpSituacao.AguardandoRetorno Then
        wStatus = RejeitarConfirmarPagamentos(wDvwCell.RowIndex, "R")
        If wStatus = cINTERROMPER Then Exit Sub
        ' On success the grid cells are set to match the database change, without reloading the
        ' grid.
        If wStatus = "" Then
          DvwPagamentos.Item("obs", wDvwCell.RowIndex).Value = "rejeitado"
          DvwPagamentos.Item("situação", wDvwCell.RowIndex).Value = LDP.ELdpSituacao.RejeitadoLiberar
          DvwPagamentos.Item("rejeição", wDvwCell.RowIndex).Value = "RJ"
        End If
        ' Red text marks a rejection that went through; a returned message leaves black text on
        ' the yellow cell colour.
        FDvwRowColor(DvwPagamentos, wDvwCell.RowIndex, If(wStatus = "", Color.Red, Color.Black), If(wStatus = "", SystemColors.Window, DvwCellYellow.BackColor))
        DvwPagamentos.ClearSelection()
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  Private Sub ConfirmadoBtn_Click(sender As Object, e As EventArgs) Handles ConfirmadoBtn.Click
    Dim wObs As String
    Dim wSituacao As Integer

    Dim wQtdConfirmado As Integer
    Dim wQtdDesconsiderado As Integer
    Try
      If DvwPagamentos.Visible = False Or DvwPagamentos.RowCount = 0 Then Exit Sub
      ' With several rows and no single selection, the user must confirm a bulk run; if nothing is
      ' selected, every row is selected so the whole grid is processed.
      If DvwPagamentos.RowCount > 1 And DvwPagamentos.SelectedRows.Count <> 1 Then
        If FYesNo("Os pagamentos serão CONFIRMADOS{0}{0}(exceto os já marcados){0}{0}Confirma?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        FFrmWait(Me)
        If DvwPagamentos.SelectedRows.Count = 0 Then FDvwSelectAll(DvwPagamentos)
      End If

      For Each wDvw As DataGridViewRow In DvwPagamentos.SelectedRows
        wObs = FTexto(DvwPagamentos.Item("obs", wDvw.Index).Value, 0)
        wSituacao = CInt(FInteiro(DvwPagamentos.Item("situação", wDvw.Index).Value))
        ' Rows that already have an obs or are not awaiting return are counted as desconsiderado.
        If wObs = "" And wSituacao = LDP.ELdpSituacao.AguardandoRetorno Then
          wStatus = RejeitarConfirmarPagamentos(wDvw.Index, "C")
          ' An exception inside the call stops the loop, and rows not yet visited are not counted.
          If wStatus = cINTERROMPER Then Exit For
          If wStatus = "" Then
            DvwPagamentos.Item("obs", wDvw.Index).Value = "pago"
            DvwPagamentos.Item("situação", wDvw.Index).Value = LDP.ELdpSituacao.Pago
            DvwPagamentos.Item("rejeição", wDvw.Index).Value = ""
          End If
          FDvwRowColor(DvwPagamentos, wDvw.Index, If(wStatus = "", Color.Blue, Color.Black), If(wStatus = "", SystemColors.Window, DvwCellYellow.BackColor))
          If wStatus = "" Then wQtdConfirmado += 1 Else wQtdDesconsiderado += 1
        Else
          wQtdDesconsiderado += 1
        End If
      Next
      DvwPagamentos.ClearSelection()
      FFrmDefault(Me, False)

      ' A single successful confirmation shows no summary; 3 confirmed and 1 skipped shows both
      ' counts.
      If wQtdConfirmado > 1 Or wQtdDesconsiderado > 0 Then
        FMsg($"{wQtdConfirmado} confirmado(s){vbCrLf}{wQtdDesconsiderado} desconsiderado(s)", MessageBoxIcon.Exclamation)
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  ''' <summary>
  ''' Sets one pending payment to rejected (wAcao "R") or paid (any other value) and returns the
  ''' batch's one result. That result is empty on success, 'Lançamento alterado ou inexistente' when
  ''' no row matches lançamento, banco, remessa and the awaiting status, or a failure text after
  ''' rollback. A rejection also logs to TB_OCR with key 'depósito,histórico,lançamento', e.g.
  ''' 120,0,5001 when histórico is null.
  ''' </summary>
  Private Function RejeitarConfirmarPagamentos(ByVal RowIndex As Integer, ByVal wAcao As String) As String
    ' Written as a one-element array indexed at 0, which yields the template string. The codes 4,
    ' 5 and 7 are SQL literals, not read from LDP.ELdpSituacao. The update repeats the
    ' awaiting-status filter, so a row changed after the select is left alone; confirmation sets
    ' the motivo to null.
    Dim wSQL =
      {"begin try{0}" +
       "  begin tran{0}" +
       "    declare @Acao               char(1)={1}{0}" +
       "            @Lancamento         bigint={2}{0}" +
       "            @Banco              smallint={3}{0}" +
       "            @Remessa            int={4}{0}" +
       "            @RejeitadoPor       varchar(50)={5}{0}" +
       "            @RejeitadoEm        datetime=SysDateTime(),{0}" +
       "            @Deposito           int,{0}" +
       "            @Historico          int,{0}" +
       "            @ExisteLdp          char(1)='N',{0}" +
       "            @Tabela             varchar(64),{0}" +
       "            @Chave              varchar(255),{0}" +
       "            @Ocorrencia         varchar(max),{0}" +
       "            @Situacao           tinyint,{0}" +
       "            @Rejeicao           varchar(10),{0}" +
       "            @eAguardandoRetorno tinyint=4,{0}" +
       "            @eRejeitado         tinyint=5,{0}" +
       "            @ePago              tinyint=7{0}{0}" +
       "    set @Situacao=case @Acao when 'R' then @eRejeitado else @ePago end{0}" +
       "    set @Rejeicao=case @Acao when 'R' then 'RJ'        else null   end{0}{0}" +
       "    select  @ExisteLdp='S', @Deposito=LdpDeposito, @Historico=LdpHistorico from TB_LDP{0}" +
       "            where LdpLancamento=@Lancamento and LdpBanco=@Banco and LdpRemessa=@Remessa and LdpSituacao=@eAguardandoRetorno{0}{0}" +
       "    if @ExisteLdp='S'{0}" +
       "       begin{0}" +
       "         if @Acao='R'{0}" +
       "            begin{0}" +
       "              set @Tabela='TB_LDP'{0}" +
       "              set @Chave=ltrim(str(isnull(@Deposito,0)))+','+ltrim(str(isnull(@Historico,0)))+','+ltrim(str(@Lancamento)){0}" +
       "              set @Ocorrencia='Depósito/Histórico/Lançamento '+@Chave+' pagamento '+case @Acao when 'R' then 'REJEITADO' else 'CONFIRMADO' end{0}" +
       "              insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @RejeitadoEm, @RejeitadoPor, @Ocorrencia){0}" +
       "            end{0}" +
       "         update TB_LDP set LdpSituacao=@Situacao, LdpMotivoRejeicao=@Rejeicao{0}" +
       "                where LdpLancamento=@Lancamento and LdpBanco=@Banco and LdpRemessa=@Remessa and LdpSituacao=@eAguardandoRetorno{0}" +
       "         select ''{0}" +
       "       end{0}" +
       "    else{0}" +
       "       select 'Lançamento alterado ou inexistente'{0}" +
       "  commit tran{0}" +
       "end try{0}" +
       "begin catch{0}" +
       "  rollback tran{0}" +
       "  select 'Não foi possível realizar a alteração'{0}" +
       "end catch{0}"}(0)
    Try
      Dim wLancamento = CInt(FInteiro(DvwPagamentos.Item("lançamento", RowIndex).Value))
      Dim wBanco = CInt(FInteiro(DvwPagamentos.Item("banco", RowIndex).Value))
      Dim wRemessa = CInt(FInteiro(DvwPagamentos.Item("remessa", RowIndex).Value))
      ' {0} becomes vbCrLf and {1} to {5} take action, lançamento, banco, remessa and login. The
      ' declare lines holding placeholders have no comma of their own, so each formatted value has
      ' to supply the separator.
      wUpdate = String.Format(wSQL, vbCrLf, FSqlStr(wAcao, True, ","), FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wBanco, ",", True), FSqlNumeric(wRemessa, ",", True), FSqlStr(wpLogin, True, ","))

      wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
      Return wStatus
    Catch ex As Exception
      FErro(ex, Me, "")
      ' The exception is already shown, so callers only stop on this marker.
      Return cINTERROMPER
    End Try
  End Function
  Private Sub DebitarCreditarBtn_Click(sender As Object, e As EventArgs) Handles DebitarCreditarBtn.Click
    Dim wLancamento As Integer
    Dim wDeposito As Integer
    Dim wPrefixo As Integer
    Dim wContrato As Integer
    Dim wSaldo As Decimal
    Dim wValor As Decimal
    Dim wSituacao As Decimal
    Dim wObs As String
    Dim wMatricula As Integer

    Dim wQtd As Integer
    Dim wQtdErro As Integer

    Dim aRetorno() As String
    Dim wValidacaoContinuar As Boolean
    Try
      If DvwPagamentos.SelectedRows.Count = 0 Then FMsg("Selecione ao menos um pagamento", MessageBoxIcon.Exclamation) : Exit Sub

      ' The loop writes saldo, valor and obs by row index, so it refuses to run while the grid is
      ' sorted by any of them.
      If FDvwSortedBy(DvwPagamentos, {"saldo", "valor", "obs"}) Then
        FMsg("O grid não pode estar ordenado pelas colunas:{0}{0}SALDO / VALOR / OBS", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      wQtd = 0
      wQtdErro = 0

      Me.Cursor = Cursors.WaitCursor
      For Each wSelectedRow In DvwPagamentos.SelectedRows
        wLancamento = CInt(FInteiro(DvwPagamentos.Item("lançamento", wSelectedRow.index).Value))
        wDeposito = CInt(FInteiro(DvwPagamentos.Item("RD", wSelectedRow.index).Value))
        wPrefixo = CInt(FInteiro(DvwPagamentos.Item("prefixo", wSelectedRow.index).Value))
        wContrato = CInt(FInteiro(DvwPagamentos.Item("contrato", wSelectedRow.index).Value))
        wSaldo = Fdecimal(DvwPagamentos.Item("saldo", wSelectedRow.index).Value)
        wValor = Fdecimal(DvwPagamentos.Item("valor", wSelectedRow.index).Value)
        wSituacao = FInteiro(DvwPagamentos.Item("situação", wSelectedRow.index).Value)
        wObs = FTexto(DvwPagamentos.Item("obs", wSelectedRow.index).Value, 0)
        wMatricula = CInt(FInteiro(DvwPagamentos.Item("matrícula", wSelectedRow.index).Value))

        ' The progress text pads the prefix to three digits, e.g. 7 shows as 007.
        FTxtTextoCor(StatusTxt, $"Processando pref {wPrefixo.ToString.PadLeft(3, "0"c)} matr {wMatricula}", Color.Yellow, True)
        ' Rows without deposit or matrícula, with a contract, with zero saldo or with non-positive
        ' valor are skipped and not counted as errors.
        If wDeposito = 0 Or wContrato > 0 Or wSaldo = 0 Or wValor <= 0 Or wMatricula = 0 Then Continue For
        ' A row that already has an obs only raises the error count.
        If wObs <> "" Then
          wQtdErro += 1
          Continue For
        End If

        If Not {LDP.ELdpSituacao.Liberado, LDP.ELdpSituacao.GerarRemessa}.Contains(wSituacao) Then
          DvwPagamentos.Item("obs", wSelectedRow.index).Value = "situação não permitida"
          wQtdErro += 1
          Continue For
        End If

        ' Histórico 501 or 502 already on the deposit blocks the row unless a Master user answers
        ' Yes.
        If FInteiro(FSqlExecuteScalar($"select count(1) from TB_LDP where LdpDeposito={wDeposito} and LdpHistorico in (501,502)")) > 0 Then
          wValidacaoContinuar = False
          If Master Then
            If FYesNo("RD com CRÉDITO/DÉBITO na ficha{0}{0}Quer prosseguir?", MessageBoxDefaultButton.Button1) = DialogResult.Yes Then wValidacaoContinuar = True
          End If
          If Not wValidacaoContinuar Then
            DvwPagamentos.Item("obs", wSelectedRow.index).Value = "RD com CRÉDITO/DÉBITO na ficha"
            wQtdErro += 1
            Continue For
          End If
        End If

        ' A negative saldo picks the debit template, otherwise credit. Both fill the same eight
        ' values in the same order into slot 1 of their array, keeping slot 0 as the template.
        If wSaldo < 0 Then
          aLdpDebitar(1) = String.Format(aLdpDebitar(0), vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wDeposito, ",", True), FSqlNumeric(wPrefixo, ",", True), FSqlNumeric(wSaldo, ",", True), FSqlNumeric(wValor, ",", True), FSqlNumeric(wSituacao, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlStr(wpLogin, True, ","))
          wStatus = FTexto(FSqlExecuteScalar(aLdpDebitar(1)), 0)
        Else
          aLdpCreditar(1) = String.Format(aLdpCreditar(0), vbCrLf, FSqlNumeric(wLancamento, ",", True), FSqlNumeric(wDeposito, ",", True), FSqlNumeric(wPrefixo, ",", True), FSqlNumeric(wSaldo, ",", True), FSqlNumeric(wValor, ",", True), FSqlNumeric(wSituacao, ",", True), FSqlNumeric(wMatricula, ",", True), FSqlStr(wpLogin, True, ","))
          wStatus = FTexto(FSqlExecuteScalar(aLdpCreditar(1)), 0)
        End If
        ' The result is pipe-separated: part 0 goes to obs, and with three parts, part 2 is this
        ' row's new valor and part 1 the saldo for every row of the same matrícula. E.g.
        ' 'n|120|80' sets valor 80 here and saldo 120 on all of that matrícula's rows. Val always
        ' reads '.' as the decimal point.
        aRetorno = wStatus.Split("|"c)
        DvwPagamentos.Item("obs", wSelectedRow.index).Value = aRetorno(0)
        If aRetorno.Count = 3 Then DvwPagamentos.Item("valor", wSelectedRow.index).Value = Val(aRetorno(2))
        If aRetorno.Count = 3 Then
          For i = 0 To DvwPagamentos.Rows.Count - 1
            If FInteiro(DvwPagamentos.Item("matrícula", i).Value) = wMatricula Then DvwPagamentos.Item("saldo", i).Value = Val(aRetorno(1))
          Next
        End If
        ' wQtd counts every row that reached the database, including one whose single-part result
        ' also counts as an error.
        wQtd += 1

        If aRetorno.Count = 1 Then wQtdErro += 1

      Next
      Me.Cursor = Cursors.Default

      ' Once any row was processed or failed, the e-mail and pay/remessa buttons are disabled.
      If wQtd > 0 Or wQtdErro > 0 Then EnviarEmailBtn.Enabled = False
      If wQtd > 0 Or wQtdErro > 0 Then PagarGerarRemessaBtn.Enabled = False

      DvwPagamentos.ClearSelection()
      Me.Refresh()

      If wQtdErro > 0 Then
        ' Plural endings follow the count: 1 gives 'Verifique 1 erro encontrado', 2 gives 'erros
        ' encontrados'.
        FTxtTextoCor(StatusTxt, $"Verifique {wQtdErro} erro{If(wQtdErro = 1, "", "s")} encontrado{If(wQtdErro = 1, "", "s")}", Color.Tomato, True)
        FMsg(StatusTxt.Text, MessageBoxIcon.Exclamation)
      Else
        FTxtTextoCor(StatusTxt, "Processamento concluído", Color.LightGreen, True)
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  Private Sub EnviarEmailBtn_Click(sender As Object, e As EventArgs) Handles EnviarEmailBtn.Click
    Dim wQtdSel As Integer
    Dim wRD As Integer
    Dim wSituacao As Integer
    Dim wEmail As String
    Dim wPrestador As String
    Dim wUnicoPagto As Boolean
    Dim wQtdNaoPode As Integer
    Dim wQtdSemEmail As Integer
    Dim wObsEmail As String
    Dim wQtdErro As Integer

    Try
      wQtdSel = DvwPagamentos.SelectedRows.Count
      If wQtdSel = 0 Then FMsg("Indique ao menos um pagamento para envio de e-mail", MessageBoxIcon.Exclamation) : Exit Sub

      For Each wSelectedRow As DataGridViewRow In DvwPagamentos.SelectedRows
        wRD = CInt(FInteiro(DvwPagamentos.Item("RD", wSelectedRow.Index).Value))
        wSituacao = CInt(FInteiro(DvwPagamentos.Item("situação", wSelectedRow.Index).Value))
        wEmail = FTexto(DvwPagamentos.Item("e-mail", wSelectedRow.Index).Value, 0)
        wPrestador = FTexto(DvwPagamentos.Item("prestador", wSelectedRow.Index).Value, 0)
        ' With exactly one row selected, the e-mail is attempted even when the grid address is
        ' empty, and EnviarEmail is told it is a single payment.
        wUnicoPagto = wQtdSel = 1
        wObsEmail = ""
        ' Only rows whose situação is at or above AguardandoRetorno in the enum's order may be
        ' e-mailed.
        If wSituacao >= LDP.ELdpSituacao.AguardandoRetorno Then
          ' In a multi-row send, rows without an address are skipped and counted in wQtdSemEmail.
          If wEmail = "" And Not wUnicoPagto Then
            wQtdSemEmail += 1
          Else
            wObsEmail = FRMDPTI1.EnviarEmail(DvwResumoBoletos, New DPT(wRD), wEmail, MotoristasDeTerceiros, wUnicoPagto, EmailComHorarioNasCorridas, OmitirNumeroDeContrato, wCampoQru, wPrestador, wTituloReciboEmail)
            ' A non-empty return is the failure text; it goes into 'obs e-mail' and the lançamento
            ' cell turns yellow, while success turns it light green.
            If wObsEmail <> "" Then
              wQtdErro += 1
              DvwPagamentos.Item("obs e-mail", wSelectedRow.Index).Value = wObsEmail
            End If
            DvwPagamentos.Item("lançamento", wSelectedRow.Index).Style = If(wObsEmail = "", DvwCellLightGreen, DvwCellYellow)
          End If
        Else
          wQtdNaoPode += 1
        End If
      Next
      ' Only the failure count is reported to the user.
      If wQtdErro > 0 Then FMsg($"Não foi possível enviar {wQtdErro} e-mail(s)", MessageBoxIcon.Exclamation)
      DvwPagamentos.ClearSelection()
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
#End Region

End Class
