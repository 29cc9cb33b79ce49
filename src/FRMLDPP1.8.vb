Imports System.IO

Partial Public Class FRMLDPP1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Writes the CNAB 240 payment file (segments A/B) of the selected grid rows in "gerar remessa"
  ''' for the TB_CTA account chosen in ContaCbx, and moves them to aguardando retorno. Seu número
  ''' is "RD {depósito} LC {lançamento}", the form FRMLDPP2 reads back.
  ''' </summary>
  Private Sub GerarRemessa()
    ' Holds two entries per row whose database update succeeded, segment A then segment B. Each
    ' entry keeps its 4-character prefix until the file is assembled, and the list is sorted
    ' later, so the order of insertion does not decide the order in the file.
    Dim wLista As New List(Of String)
    ' Comma-separated lançamento numbers skipped because they have no account number. They are
    ' reported after the loop instead of stopping the remessa.
    Dim wSemConta As String = ""
    Try
      If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
      ' Index 0 of ContaCbx is the unselected entry, so lCtaConta is read by the same index as the
      ' combo items.
      If ContaCbx.SelectedIndex = 0 Then FMsg("Selecione a conta a ser debitada", MessageBoxIcon.Warning) : Exit Sub
      ' Reset so a failed lookup is detectable. If two TB_CTA entries share the code, the last one
      ' wins.
      iConta = -1
      For wIndice As Integer = 0 To lCTA.Count - 1
        If lCTA(wIndice).Conta = lCtaConta(ContaCbx.SelectedIndex) Then iConta = wIndice
      Next
      If iConta < 0 Then FMsg("Conta para pagamento não localizada", MessageBoxIcon.Warning) : Exit Sub
      Dim cCTA As CTA = lCTA(iConta)
      ' With no rows selected, every grid row is selected and considered.
      If DvwPagamentos.SelectedRows.Count = 0 Then FDvwSelectAll(DvwPagamentos)
      Dim lLinhas As New List(Of DataGridViewRow)
      wQuantLiberados = 0 : wValorLiberados = 0
      For Each Row As DataGridViewRow In DvwPagamentos.SelectedRows
        ' Selected rows in another situation or for another paying account are ignored silently.
        ' The count and total feed the confirmation message.
        If FInteiro(Row.Cells("situação").Value) = LDP.ELdpSituacao.GerarRemessa And FInteiro(Row.Cells("cta.pagto").Value) = cCTA.Conta Then
          lLinhas.Add(Row)
          wQuantLiberados += 1 : wValorLiberados += Fdecimal(Row.Cells("valor").Value)
        End If
      Next
      If wQuantLiberados = 0 Then FMsg("Selecione os lançamentos a serem incluídos na remessa", MessageBoxIcon.Warning) : Exit Sub
      ' Situation 4 is the value the update below writes, so this counts the account's entries
      ' still waiting on an earlier file.
      Dim wQtAguardando As Integer = FInteiro(FRemessaEscalar("select count(1) from TB_LDP where LdpCtaConta=@CtaConta and LdpSituacao=4", cCTA.Conta))
      If wQtAguardando > 0 Then
        FMsg($"Nesta conta existe(m) {wQtAguardando} lançamento(s) aguardando retorno", MessageBoxIcon.Exclamation)
        If FYesNo("Ainda assim você quer gerar nova remessa?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
      End If
      If FYesNo($"{wQuantLiberados} pagamento(s) R$ {FdecimalMask(wValorLiberados, True, False, 0)}{vbCrLf}{vbCrLf}Confirma a geração da remessa?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
      If Directory.Exists(FTexto(PastaRemessas, 0)) Then Sfd.InitialDirectory = PastaRemessas
      Sfd.Title = $"{wpPastaDocumentos} - Nome do arquivo de remessa"
      ' Only the folder can change. The name must stay "pagamentos.rem", because the real file
      ' name is built after the segments. Cancelling exits before any database change.
      Do
        Sfd.FileName = "pagamentos.rem"
        If Sfd.ShowDialog <> DialogResult.OK Then Exit Sub
        If Path.GetFileName(Sfd.FileName) = "pagamentos.rem" Then Exit Do
        FMsg("Não altere o nome do arquivo", MessageBoxIcon.Exclamation)
      Loop
      ' The next remessa number is per account, for example a maximum of 17 gives 18, and it is 1
      ' when the account has none.
      Dim wRemessa As Integer = FInteiro(FRemessaEscalar("select isnull(max(LdpRemessa),0)+1 from TB_LDP where LdpCtaConta=@CtaConta", cCTA.Conta))
      ' Advances by 2 per row, for A and B. The numbers are rewritten per lot when the file is
      ' assembled.
      Dim wSequencia As Integer = 1
      For Each Row As DataGridViewRow In lLinhas
        Dim wLancamento As Integer = FInteiro(Row.Cells("lançamento").Value)
        ' The appended "-" makes index 1 always exist: "1234-5" gives "1234","5","", and "1234"
        ' gives "1234","" with an empty digit.
        Dim aAgencia() As String = (FTexto(Row.Cells("agência/dv").Value, 0) & "-").Split("-"c)
        Dim aConta() As String = (FTexto(Row.Cells("conta/dv").Value, 0) & "-").Split("-"c)
        ' An empty or zero account number leaves the row untouched in the database and out of the
        ' file.
        If Val(aConta(0)) = 0 Then wSemConta &= If(wSemConta = "", "", ", ") & wLancamento : Continue For
        Dim wBanco As Integer = FInteiro(Row.Cells("banco").Value)
        ' "P/L" is coded 2 and anything else 1. This drives form 5 against 1 and the PP/CC
        ' complement.
        Dim wTipoConta As Integer = If(FTexto(Row.Cells("tipo conta").Value, 0) = "P/L", 2, 1)
        Dim wCpfCnpj As String = FTexto(Row.Cells("cpf/cnpj titular").Value, 0)
        ' A future "pago em" date is kept. Past, empty or invalid dates become today.
        Dim wData As Date = If(IsDate(Row.Cells("pago em").Value) AndAlso CDate(Row.Cells("pago em").Value).Date > Today, CDate(Row.Cells("pago em").Value).Date, Today)
        ' Same bank: credit in account (1) or savings (5); another bank: TED (3), as in FRMLDPI1.
        Dim wTipoPix As Integer = If(wBanco = cCTA.BcoCodigo, ETipoPixFormaPagamento.C01Transferencia, ETipoPixFormaPagamento.C03TED)
        ' Form is 3 for TED, otherwise 5 for savings and 1 for a checking account at the same
        ' bank. Compensação 18 and finalidade "00010" apply only to TED.
        Dim wSegmentoA As New Pagamentos.Febraban.SegmentoA With {
          .TipoPagamento = 20, .FormaPagamento = If(wTipoPix = 3, 3, If(wTipoConta = 2, 5, 1)), .Banco = cCTA.BcoCodigo, .TipoRegistro = 3, .Sequencia = wSequencia, .Segmento = "A",
          .Compensacao = If(wTipoPix = 3, 18, 0), .FavorecidoBanco = wBanco, .FavorecidoAgencia = Val(aAgencia(0)), .FavorecidoAgenciaDv = aAgencia(1),
          .FavorecidoConta = Val(aConta(0)), .FavorecidoContaDv = aConta(1), .FavorecidoAgenciaContaDv = "",
          .FavorecidoNome = FSemAcentos(FTexto(Row.Cells("titular").Value, 0), 0, False).ToUpper,
          .SeuNumero = $"RD {Format(FInteiro(Row.Cells("RD").Value), "##0000")} LC {Format(wLancamento, "##0000")}",
          .Pagamento = wData, .Moeda = "BRL", .VrPagamento = Fdecimal(Row.Cells("valor").Value), .Efetivacao = wData, .VrEfetivacao = Fdecimal(Row.Cells("valor").Value),
          .FinalidadeTed = If(wTipoPix = 3, "00010", ""), .FinalidadeCompl = If(wTipoPix = 3, If(wTipoConta = 2, "PP", "CC"), "")}
        ' Itaú takes the whole account digit as agency/account digit; a 2-character digit is split.
        If wBanco = 341 Then
          wSegmentoA.FavorecidoAgenciaContaDv = wSegmentoA.FavorecidoContaDv : wSegmentoA.FavorecidoContaDv = ""
        ElseIf wSegmentoA.FavorecidoContaDv.Length = 2 Then
          ' A 2-character digit such as "12" becomes ContaDv "1" and AgenciaContaDv "2".
          wSegmentoA.FavorecidoAgenciaContaDv = wSegmentoA.FavorecidoContaDv.Substring(1, 1) : wSegmentoA.FavorecidoContaDv = wSegmentoA.FavorecidoContaDv.Substring(0, 1)
        End If
        ' A "/" in the document marks a CNPJ (2), otherwise a CPF (1). Only its digits are kept,
        ' as a number.
        Dim wSegmentoB As New Pagamentos.Febraban.SegmentoB With {
          .TipoPagamento = 20, .FormaPagamento = wSegmentoA.FormaPagamento, .Banco = cCTA.BcoCodigo, .TipoRegistro = 3, .Sequencia = wSequencia + 1, .Segmento = "B",
          .Pessoa = If(wCpfCnpj.Contains("/"), 2, 1), .CpfCnpj = Val(FSoAlgarismos(wCpfCnpj)), .Vencimento = wData}
        ' The situation 3 condition means a row is moved to 4 only once. The update runs before
        ' the segments are listed, so the file holds only rows the database accepted.
        Using cmd As New SqlClient.SqlCommand("update TB_LDP set LdpSituacao=4, LdpRemessa=@Remessa, LdpBanco=@Banco, LdpAgencia=@Agencia, LdpAgenciaDv=@AgenciaDv, LdpConta=@Conta, LdpContaDv=@ContaDv," & vbCrLf &
                                              "       LdpTipoConta=@TipoConta, LdpTipoPix=@TipoPix, LdpPessoaTitular=@Pessoa, LdpCpfCnpjTitular=@CpfCnpj, LdpNomeTitular=@Nome" & vbCrLf &
                                              "       where LdpLancamento=@Lancamento and LdpCtaConta=@CtaConta and LdpSituacao=3", JalviRenSql.Connection)
          cmd.Parameters.AddWithValue("@Remessa", wRemessa) : cmd.Parameters.AddWithValue("@Banco", wBanco)
          ' An empty digit is stored as NULL rather than an empty string.
          cmd.Parameters.AddWithValue("@Agencia", wSegmentoA.FavorecidoAgencia) : cmd.Parameters.AddWithValue("@AgenciaDv", If(aAgencia(1) = "", CObj(DBNull.Value), aAgencia(1)))
          cmd.Parameters.AddWithValue("@Conta", wSegmentoA.FavorecidoConta) : cmd.Parameters.AddWithValue("@ContaDv", If(aConta(1) = "", CObj(DBNull.Value), aConta(1)))
          cmd.Parameters.AddWithValue("@TipoConta", wTipoConta) : cmd.Parameters.AddWithValue("@TipoPix", wTipoPix)
          cmd.Parameters.AddWithValue("@Pessoa", wSegmentoB.Pessoa) : cmd.Parameters.AddWithValue("@CpfCnpj", wSegmentoB.CpfCnpj)
          ' Stored with its original accents, cut to 60 characters, unlike the upper-cased
          ' unaccented name in the file.
          cmd.Parameters.AddWithValue("@Nome", Strings.Left(FTexto(Row.Cells("titular").Value, 0), 60))
          cmd.Parameters.AddWithValue("@Lancamento", wLancamento) : cmd.Parameters.AddWithValue("@CtaConta", cCTA.Conta)
          ' A row another user already moved on is left out of the file.
          If cmd.ExecuteNonQuery() = 0 Then Continue For
        End Using
        wLista.Add(Pagamentos.Febraban.FSegmentoA(wSegmentoA))
        wLista.Add(Pagamentos.Febraban.FSegmentoB(wSegmentoB))
        wSequencia += 2
      Next
      If wSemConta <> "" Then FMsg($"Atenção: Lançamento(s) sem conta bancária, fora da remessa: {wSemConta}", MessageBoxIcon.Exclamation)
      ' Reached when every row lacked an account or had already moved on. No file is created.
      If wLista.Count = 0 Then FMsg("Não foi possível gerar a remessa", MessageBoxIcon.Exclamation) : Exit Sub
      FFrmWait(Me)
      ' Itaú example: remessa 18 formatted as "0018" becomes "0.018" after the account. For other
      ' banks, bank 1 with account 123456789 gives "001_3456789_" plus the remessa and ".REM".
      ArquivoRemessa = Path.Combine(Path.GetDirectoryName(Sfd.FileName), If(cCTA.BcoCodigo = 341, FValorZ(cCTA.Conta, 7, 0) & FValorZ(wRemessa, 4, 0).Insert(1, "."), $"{Format(cCTA.BcoCodigo, "#000")}_{(cCTA.Conta Mod 10000000).ToString.PadLeft(7, "0"c)}_{FFormat(wRemessa, "####", True, False)}.REM"))
      ' False overwrites any existing file of that name.
      RemessaSw = New StreamWriter(ArquivoRemessa, False)
      ' Header from the TB_CTA account, one lot per payment form (the 4-character type/form prefix of
      ' each segment), the segments renumbered within their lot, trailers.
      Dim lLinhasArquivo As New List(Of String)
      Dim wHeaderArquivo As New Pagamentos.Febraban.HeaderArquivo(cCTA)
      ' Itaú files carry 0 here. Other banks get the remessa number.
      wHeaderArquivo.RemessaRetorno = If(cCTA.BcoCodigo = 341, 0, wRemessa)
      lLinhasArquivo.Add(Pagamentos.Febraban.FRemessaHeaderArquivo(wHeaderArquivo))
      ' Current lot number, records in the lot, sum of its A amounts, and the prefix that defines
      ' the lot.
      Dim wLote As Integer = 0, wSq As Integer = 0, wValorLote As Decimal = 0, wChave As String = ""
      ' Sorting makes entries with equal prefixes contiguous, so each prefix yields exactly one
      ' lot.
      wLista.Sort()
      ' The empty sentinel forces the last lot's trailer before the loop exits.
      For Each wItem As String In wLista.Concat({""})
        If wItem.Length < 4 OrElse wItem.Substring(0, 4) <> wChave Then
          ' The record count adds the lot header and trailer, so two payments (four segments) give
          ' 6.
          If wLote > 0 Then lLinhasArquivo.Add(Pagamentos.Febraban.FTrailerLote(New Pagamentos.Febraban.TrailerLote(cCTA.BcoCodigo, wLote, wSq + 2, wValorLote)))
          If wItem = "" Then Exit For
          wLote += 1 : wSq = 0 : wValorLote = 0 : wChave = wItem.Substring(0, 4)
          ' A prefix such as "2003" opens a lot of type 20, form 3.
          Dim wHeaderLote As New Pagamentos.Febraban.HeaderLote(wLote, Val(wChave.Substring(0, 2)), Val(wChave.Substring(2, 2)), cCTA)
          If cCTA.BcoCodigo = 341 Then wHeaderLote.VersaoLayOut = 40 : wHeaderLote.ContaDv = "" : wHeaderLote.AgenciaContaDv = cCTA.BcoContaDc
          lLinhasArquivo.Add(Pagamentos.Febraban.FRemessaHeaderLote(wHeaderLote))
        End If
        wSq += 1
        ' Only A segments add to the lot total. Their 15-digit amount is in cents, so
        ' "000000000012345" adds 123.45.
        If wItem.Substring(4 + 13, 1) = "A" Then wValorLote += Val(wItem.Substring(4 + 119, 15)) / 100
        ' The prefix is dropped, then the 4-character field at offset 3 gets the lot number and
        ' the 5-character field at offset 8 gets the position within the lot.
        lLinhasArquivo.Add(wItem.Substring(4).Remove(3, 4).Insert(3, FValorZ(wLote, 4, 0)).Remove(8, 5).Insert(8, FValorZ(wSq, 5, 0)))
      Next
      ' Count+1 includes this trailer itself in the file's record total.
      lLinhasArquivo.Add(Pagamentos.Febraban.FTrailerArquivo(New Pagamentos.Febraban.TrailerArquivo(cCTA.BcoCodigo, wLote, lLinhasArquivo.Count + 1)))
      For Each wItem As String In lLinhasArquivo
        ' Accents are removed on every line, headers and trailers included.
        RemessaSw.WriteLine(FSemAcentos(wItem, 0, False))
      Next
      RemessaSw.Close()
      ' Remembered so the next save dialog opens in this folder.
      PastaRemessas = Path.GetDirectoryName(Sfd.FileName)
    Catch ex As Exception
      FErro(ex, Me, "")
      Exit Sub
    End Try
    Me.Enabled = True
    Cursor = Cursors.Default
    FOcrInsert("DIVERSOS", "Arquivos gerados", wpLogin, ArquivoRemessa)
    FMsg($"Remessa gerada com sucesso{vbCrLf}{vbCrLf}{ArquivoRemessa}", MessageBoxIcon.Exclamation)
    Pesquisar()
    FTxtTextoCor(TotalTxt, ArquivoRemessa, Color.LightGreen, True)
  End Sub

  Private Function FRemessaEscalar(wSelect As String, wCtaConta As Integer) As Object
    Using cmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
      cmd.Parameters.AddWithValue("@CtaConta", wCtaConta)
      Return cmd.ExecuteScalar()
    End Using
  End Function
End Class
