Imports System.Data.SqlClient
Imports System.IO

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>Runs a statement whose values go as parameters and returns its first value as text.</summary>
    Private Function FSqlParametros(wSql As String, ParamArray aParametros() As Object) As String
        ' Parameters come in name/value pairs: ("@A", 1, "@B", 2) adds two. The loop stops at
        ' Length - 2, so a trailing name with no value is ignored.
        Using wCmd As New SqlCommand(wSql, JalviRenSql.Connection)
            For i As Integer = 0 To aParametros.Length - 2 Step 2
                wCmd.Parameters.AddWithValue(CStr(aParametros(i)), aParametros(i + 1))
            Next
            ' The first column of the first row is returned as text. Each call builds its own
            ' command on the shared JalviRenSql connection.
            Return FTexto(wCmd.ExecuteScalar, 0)
        End Using
    End Function

    ''' <summary>
    ''' Balance of an RD's ledger, as FRMDPTC1 reads it: what the depositor handed in (cash, cheque,
    ''' vouchers, Wappa, débito na ficha) less everything else (fees, credits).
    ''' </summary>
    Private Function FSaldoRd(wDeposito As Integer) As Decimal
        ' Entries with one of the five hand-in histories add to the balance and every other entry
        ' subtracts. Cash 500, vouchers 300 and a fee of 20 give 780, and an RD with no entries
        ' gives 0.00. A positive balance is what the RD owes the unit.
        Return Fdecimal(FSqlParametros("select isnull(sum(case when LdpHistorico in (@H1, @H2, @H3, @H4, @H5) then LdpValor else -LdpValor end), 0.00) from TB_LDP where LdpDeposito=@Deposito",
                                       "@H1", HTR.EHtr.Dinheiro, "@H2", HTR.EHtr.Cheque, "@H3", HTR.EHtr.Voucher, "@H4", HTR.EHtr.Wappa, "@H5", HTR.EHtr.DebitoNaFicha, "@Deposito", wDeposito))
    End Function

    Private Function FRdAberto() As Boolean
        ' Every RD action shares this guard: a missing RD, or one with a number of 0 or less,
        ' stops it with one alert.
        If cDPT Is Nothing OrElse cDPT.Deposito <= 0 Then FSemErrosAlertas("Pesquise o RD", "") : Return False
        Return True
    End Function

    ''' <summary>
    ''' The RDs of the filter chosen in PrefixoConveniadaDataCbx (all, a prefix, a conveniada or one
    ''' day) since PesquisarDesdePkr, in DvwDepositos; obs marks those whose informed and launched
    ''' totals differ (ReciboBtn leaves them out).
    ''' </summary>
    Private Sub ListarDepositos()
        ' The filter is picked by the combo position, and a position of -1 is taken as 0. Position
        ' 2 with 345 lists the conveniada 345 from the chosen date.
        Dim wFiltro As String = {"DptDtDeposito>=@Data", "DptTpDepositante=1 and DptPrefixo=@Numero and DptDtDeposito>=@Data",
                                 "DptTpDepositante=2 and DptMatricula=@Numero and DptDtDeposito>=@Data", "DptDtDeposito=@Data"}(Math.Max(PrefixoConveniadaDataCbx.SelectedIndex, 0))
        ' Positions 1 and 2 need a number; position 3 matches one exact date and ignores the
        ' number.
        If {1, 2}.Contains(PrefixoConveniadaDataCbx.SelectedIndex) Then
            If FInteiro(PrefixoConveniadaTxt.Text) = 0 Then FSemErrosAlertas("Informe o prefixo/conveniada", "") : Exit Sub
        End If
        ' obs reads 'divergente' when the informed sum differs from the launched sum, with NULLs
        ' taken as 0: 500 informed against 480 launched is flagged.
        FDvwFillParametros(DvwDepositos, "select DptDeposito[depósito], DptPrefixo[prefixo], DptMatricula[matrícula], DptDtDeposito[data], DptDtVencimento[vencimento]," & vbCrLf &
                           "       case when isnull(DptVrBoletosInf,0)+isnull(DptVrWappaInf,0)<>isnull(DptVrBoletos,0)+isnull(DptVrWappa,0) then 'divergente' else '' end[obs]," & vbCrLf &
                           "       DptQtBoletosInf[qt.boletos inf], DptVrBoletosInf[vr.boletos inf], DptQtBoletos[qt.boletos lanç], DptVrBoletos[vr.boletos lanç], DptPcBoletos[taxa]," & vbCrLf &
                           "       DptTxBoletos[tx.boletos lanç], DptVrDeposito[líquido lanç], DptSituacao[sit] from TB_DPT where " & wFiltro & " order by DptDeposito desc",
                           "Nenhum RD encontrado", "@Data", PesquisarDesdePkr.Value.Date, "@Numero", FInteiro(PrefixoConveniadaTxt.Text))
        FTxtTextoCor(StatusTxt, $"{DvwDepositos.RowCount} RDs", Color.LightGreen)
    End Sub

    ''' <summary>A double click opens the RD of the row.</summary>
    Private Sub DvwDepositos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDepositos.CellDoubleClick
        ' A double click on the header row (index -1) is ignored.
        If e.RowIndex < 0 Then Exit Sub
        ' The number is copied into DepositoTxt, so PesquisarDpt opens it exactly as if it had
        ' been typed.
        DepositoTxt.Text = FInteiro(DvwDepositos("depósito", e.RowIndex).Value)
        DvwDepositos.Visible = False
        PesquisarDpt(False)
    End Sub

    ''' <summary>With "Enviar e-mail ao clicar no núm", a click on the RD number e-mails its receipt to the unit.</summary>
    Private Sub DvwDepositos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDepositos.CellClick
        Try
            ' Nothing happens unless the checkbox is ticked and the clicked cell is a data cell.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not EnviarEmailAoClicarChk.Checked Then Exit Sub
            If DvwDepositos.Columns(e.ColumnIndex).Name <> "depósito" Then Exit Sub
            Dim wDpt As New DPT(FInteiro(DvwDepositos("depósito", e.RowIndex).Value))
            ' Only type 1 RDs are sent; any other type leaves without an alert.
            If wDpt.TpDepositante <> 1 Then Exit Sub
            ' The unit's e-mail is read through the RD's Matricula.
            Dim wMtr As New MTR(wDpt.Matricula)
            If wMtr.Email = "" Then FSemErrosAlertas("Unidade sem e-mail cadastrado", "") : Exit Sub
            ' The result replaces that row's obs text, including 'divergente'.
            Dim wErro As String = EnviarEmail(DvwResumoBoletos, wDpt, wMtr.Email, MotoristasDeTerceiros, NaoSolicitarDestinatario, EmailComHorarioNasCorridas, OmitirNumeroDeContrato)
            DvwDepositos("obs", e.RowIndex).Value = If(wErro = "", "e-mail enviado", wErro)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' The balance of the RD is settled: what the RD owes the unit becomes a pending credit in
    ''' account (201, released by "Liberar RD"); what the unit owes is received in cash (204).
    ''' </summary>
    Private Sub PagarReceberBtn_Click(sender As Object, e As EventArgs) Handles PagarReceberBtn.Click
        Try
            If Not PodePagarReceberMotoristas Then FSemErrosAlertas("Operação não permitida", "") : Exit Sub
            ' HorarioEVersaoCorretos is checked on the connection before any entry is posted.
            If Not FRdAberto() OrElse Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            Dim wSaldo As Decimal = FSaldoRd(cDPT.Deposito)
            ' A zero balance has nothing to settle.
            If wSaldo = 0 Then FSemErrosAlertas("RD sem saldo a pagar ou receber", "") : Exit Sub
            ' The default button is No. The sign picks the wording and the absolute value is
            ' shown.
            If FYesNo($"{If(wSaldo > 0, "Pagar (crédito em conta)", "Receber (dinheiro)")} {FdecimalMask(Math.Abs(wSaldo), True, True)} no RD {cDPT.Deposito}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' The value is always the absolute balance, and the sign decides the history below.
            Dim cLDP As New LDP With {.Deposito = cDPT.Deposito, .Data = Today, .CtaConta = cDPT.Empresa, .Matricula = cDPT.Matricula, .Prefixo = cDPT.Prefixo,
                                      .Empresa = cDPT.Empresa, .LancadoPor = wpLogin, .Valor = Math.Abs(wSaldo)}
            ' Each branch brings the balance back to zero. +150 posts 201 for 150, which FSaldoRd
            ' subtracts. -150 posts cash for 150, which FSaldoRd adds.
            If wSaldo > 0 Then
                cLDP.Historico = 201 : cLDP.Situacao = LDP.ELdpSituacao.Pendente
            Else
                cLDP.Historico = HTR.EHtr.Dinheiro : cLDP.Situacao = LDP.ELdpSituacao.Pago : cLDP.PagoPor = wpLogin
            End If
            cLDP.Incluir()
            ' The ledger grid and its balance are refreshed through the audit handler.
            AuditarBtn_Click(AuditarBtn, EventArgs.Empty)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Releases the pending credit in account (201) of the RD; with "assumir acumulado" it takes the launched net.</summary>
    Private Sub LiberarPagamentoRdBtn_Click(sender As Object, e As EventArgs) Handles LiberarPagamentoRdBtn.Click
        Try
            If Not PodeLiberarPagamentoRd Then FSemErrosAlertas("Operação não permitida", "") : Exit Sub
            If Not FRdAberto() OrElse Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            ' The RD is read again so that the checks and the accumulated net use current values.
            cDPT = New DPT(cDPT.Deposito)
            ' A launched quantity or an informed value of the second kind is enough to require the
            ' extra permission.
            If (cDPT.QtWappa > 0 Or cDPT.VrWappaInf > 0) And Not PodeLiberarRdComRappiWappa Then FSemErrosAlertas("Sem permissão para liberar RD com Rappi/Wappa", "") : Exit Sub
            ' Every pending 201 entry of the RD becomes released. With AssumirAcumuladoAoLiberarRd
            ' its value is replaced by the RD's DptVrDeposito, which can change the RD balance.
            ' The statement returns how many rows it changed.
            Dim wQt As Integer = FInteiro(FSqlParametros("update TB_LDP set LdpSituacao=@Liberado, LdpLiberadoPor=@Usuario, LdpLiberadoEm=SysDateTime()," & vbCrLf &
                                                         "       LdpValor=case when @Acumulado=1 then (select DptVrDeposito from TB_DPT where DptDeposito=@Deposito) else LdpValor end" & vbCrLf &
                                                         "       where LdpDeposito=@Deposito and LdpHistorico=201 and LdpSituacao=@Pendente" & vbCrLf &
                                                         "select @@RowCount", "@Liberado", LDP.ELdpSituacao.Liberado, "@Pendente", LDP.ELdpSituacao.Pendente,
                                                         "@Usuario", wpLogin, "@Acumulado", If(AssumirAcumuladoAoLiberarRd, 1, 0), "@Deposito", cDPT.Deposito))
            ' No changed row means the RD had no pending 201 entry.
            If wQt = 0 Then FSemErrosAlertas("Nenhum crédito em conta pendente neste RD", "") : Exit Sub
            ' The release is logged against the RD in TB_DPT.
            FOcrInsert("TB_DPT", cDPT.Deposito.ToString, wpLogin, "RD liberado")
            FTxtTextoCor(StatusTxt, $"RD {cDPT.Deposito} liberado", Color.LightGreen)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Posts the credit or debit chosen (history of group F, date, value) in the RD.</summary>
    Private Sub CreditarDebitarBtn_Click(sender As Object, e As EventArgs) Handles CreditarDebitarBtn.Click
        Try
            ' Without the permission the handler leaves with no alert.
            If Not PodeCreditarDebitarNoDeposito OrElse Not FRdAberto() Then Exit Sub
            ' Position 0 holds no history, so one must be chosen.
            If CreditarDebitarCbx.SelectedIndex <= 0 Then FSemErrosAlertas("Selecione o histórico", "") : Exit Sub
            If Not FValorValido(CreditarDebitarTxt, 6, 2) Then Exit Sub
            If FYesNo($"Grava {CreditarDebitarCbx.Text} de {FdecimalMask(Fdecimal(CreditarDebitarTxt.Text), True, True)} no RD {cDPT.Deposito}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' Val reads the leading number of the combo text, so an item such as "305 - Taxa"
            ' posts history 305. The entry is posted as pending on the chosen date.
            Dim cLDP As New LDP With {.Deposito = cDPT.Deposito, .Data = CreditarDebitarPkr.Value.Date, .Historico = FInteiro(Val(CreditarDebitarCbx.Text)), .Valor = Fdecimal(CreditarDebitarTxt.Text),
                                      .CtaConta = cDPT.Empresa, .Matricula = cDPT.Matricula, .Prefixo = cDPT.Prefixo, .Empresa = cDPT.Empresa, .LancadoPor = wpLogin,
                                      .Situacao = LDP.ELdpSituacao.Pendente}
            cLDP.Incluir()
            ' The inputs are reset so that the same entry is not posted twice by accident.
            CreditarDebitarTxt.Text = "" : CreditarDebitarCbx.SelectedIndex = 0
            AuditarBtn_Click(AuditarBtn, EventArgs.Empty)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Shows the RD's ledger entries and its balance.</summary>
    Private Sub AuditarBtn_Click(sender As Object, e As EventArgs) Handles AuditarBtn.Click
        Try
            If Not FRdAberto() Then Exit Sub
            ' The picture and the depositors grid are hidden while the ledger is shown.
            BoletoPbx.Visible = False : DvwDepositantes.Visible = False
            ' The left join keeps entries whose history has no description, and an entry's own
            ' description wins over the history's.
            FDvwFillParametros(DvwLancamentos, "select LdpLancamento[lançamento], LdpData[data], LdpHistorico[hist], isnull(LdpDescricao, HtrDescricao)[descrição], LdpValor[valor]," & vbCrLf &
                               "       LdpSituacao[sit], LdpLancadoPor[lançado por] from TB_LDP left join TB_HTR on HtrHistorico=LdpHistorico where LdpDeposito=@Deposito order by LdpLancamento",
                               "RD sem lançamentos", "@Deposito", cDPT.Deposito)
            ' The balance is kept in wVrSaldoRd, and the status is yellow whenever it is not zero.
            wVrSaldoRd = FSaldoRd(cDPT.Deposito)
            FTxtTextoCor(StatusTxt, $"RD {cDPT.Deposito}: saldo {FdecimalMask(wVrSaldoRd, True, True)}", If(wVrSaldoRd = 0, Color.LightGreen, Color.Yellow))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Takes the rides selected in DvwBoletos out of the RD (back to finalized) and recomputes its totals.</summary>
    Private Sub RetirarBoletoDeRdBtn_Click(sender As Object, e As EventArgs) Handles RetirarBoletoDeRdBtn.Click
        Dim wErros As String = ""
        Try
            If Not PodeRetirarBoletoDeRd Then FSemErrosAlertas("Operação não permitida", "") : Exit Sub
            If Not FRdAberto() Then Exit Sub
            ' Only the selected rows are taken out, and the count asked about is the count removed
            ' at most.
            If DvwBoletos.SelectedRows.Count = 0 Then FSemErrosAlertas("Selecione a(s) linha(s) do(s) voucher(s) a ser(em) retirado(s)", "") : Exit Sub
            If FYesNo($"Retira {DvwBoletos.SelectedRows.Count} voucher(s) do RD {cDPT.Deposito}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            ' For each ride, the batch detaches it only while it is still in this RD and not
            ' billed. It clears its deposit data and sets situation 2, recounts the RD totals by
            ' the same formula as GravarCrf, sets the RD's 201 entries in situations 2 and 3 back
            ' to 1, and writes a TB_OCR log row. Each QRU gets its own message on failure.
            Const wSql As String = "begin try" & vbCrLf &
                "  begin tran" & vbCrLf &
                "    update TB_CRF set CrfDeposito=null, CrfSituacao=2, CrfDtHrDeposito=null, CrfUsuarioDep=null, CrfVrDepositado=null, CrfPcTaxa=null, CrfVrTaxa=null" & vbCrLf &
                "           where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfDeposito=@Deposito and isnull(CrfFatura,0)=0" & vbCrLf &
                "    if @@RowCount=0 select 'QRU '+ltrim(str(@Qru))+' não retirada (faturada ou fora do RD)' else" & vbCrLf &
                "    begin" & vbCrLf &
                "      update TB_DPT set DptQtBoletos=T.Qt, DptVrBoletos=T.Vr, DptTxBoletos=T.Tx, DptVrDeposito=T.Vr-T.Tx+isnull(DptVrWappa,0)-isnull(DptTxWappa,0), DptDtHrAlt=SysDateTime(), DptUsuarioAlt=@Usuario" & vbCrLf &
                "             from (select count(1)[Qt], isnull(sum(CrfVrCorrida),0)[Vr], isnull(sum(CrfVrTaxa),0)[Tx] from TB_CRF where CrfDeposito=@Deposito and CrfEmitente not in (3, 4))[T] where DptDeposito=@Deposito" & vbCrLf &
                "      update TB_LDP set LdpSituacao=1 where LdpDeposito=@Deposito and LdpHistorico=201 and LdpSituacao in (2, 3)" & vbCrLf &
                "      insert TB_OCR values ('TB_DPT', ltrim(str(@Deposito)), SysDateTime(), @Usuario, 'QRU retirada '+ltrim(str(@Prestador))+' '+ltrim(str(@TipoQru))+' '+ltrim(str(@Qru)))" & vbCrLf &
                "      select ''" & vbCrLf &
                "    end" & vbCrLf &
                "  commit tran" & vbCrLf &
                "end try" & vbCrLf &
                "begin catch" & vbCrLf &
                "  rollback tran" & vbCrLf &
                "  select 'Não foi possível retirar a QRU '+ltrim(str(@Qru))" & vbCrLf &
                "end catch"
            ' Each ride runs in its own transaction, so the ones that succeed stay out of the RD.
            ' With 3 selected rides and 1 of them billed, 2 are removed and 1 message is shown.
            For Each wRow As DataGridViewRow In DvwBoletos.SelectedRows
                Dim wStatus As String = FSqlParametros(wSql, "@Prestador", FInteiro(wRow.Cells("prestador").Value), "@TipoQru", FInteiro(wRow.Cells("tipo qru").Value),
                                                       "@Qru", CLng(FInteiro(wRow.Cells("qru").Value)), "@Deposito", cDPT.Deposito, "@Usuario", wpLogin)
                If wStatus <> "" Then wErros &= wStatus & vbCrLf
            Next
            FSemErrosAlertas(wErros, "")
            ' The RD is reloaded to show its new totals and rides.
            PesquisarDpt(False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>The voucher images of the RD (TB_IBL) in place of its rides; a second click goes back to the rides.</summary>
    Private Sub BoletosImagensBtn_Click(sender As Object, e As EventArgs) Handles BoletosImagensBtn.Click
        ' A second click while the images are visible only switches back to the rides.
        If DvwImagens.Visible Then DvwImagens.Visible = False : DvwBoletos.Visible = True : Exit Sub
        If Not FRdAberto() Then Exit Sub
        ' The image address is the company 1 prefix joined with IblUrl. The rides grid is hidden
        ' only when the fill reports rows.
        If FDvwFillParametros(DvwImagens, "select IblId[id], IblQru[qru], IblVrCorrida[valor], IblDepositadoEm[depositado em], IblDepositadoPor[depositado por], EprImgSrc+IblUrl[url] from TB_IBL" & vbCrLf &
                              "       left join TB_EPR on EprEmpresa=1 where IblDeposito=@Deposito order by IblId", "RD sem imagens", "@Deposito", cDPT.Deposito) Then DvwBoletos.Visible = False
    End Sub

    Private Sub DvwImagens_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwImagens.CurrentCellChanged
        ' Changes while the grid is hidden, or with no current cell, are ignored.
        If DvwImagens.CurrentCell Is Nothing OrElse Not DvwImagens.Visible Then Exit Sub
        Dim wRow As Integer = DvwImagens.CurrentCell.RowIndex
        IdImagemTxt.Text = FTexto(DvwImagens("id", wRow).Value, 0)
        ValorImagemTxt.Text = FTexto(DvwImagens("valor", wRow).Value, 0)
        ' An empty URL clears the picture; otherwise the picture box loads it and comes to the
        ' front.
        BoletoPbx.ImageLocation = If(FTexto(DvwImagens("url", wRow).Value, 0) = "", Nothing, FTexto(DvwImagens("url", wRow).Value, 0))
        BoletoPbx.Visible = True : BoletoPbx.BringToFront()
    End Sub

    ''' <summary>A double click on an image starts a new voucher of the RD checked against that image.</summary>
    Private Sub DvwImagens_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwImagens.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ' NovoBoletoBtn_Click clears the image fields, so the image id and value are set after
        ' that call and are not lost.
        NovoBoletoBtn_Click(NovoBoletoBtn, EventArgs.Empty)
        IdImagemTxt.Text = FTexto(DvwImagens("id", e.RowIndex).Value, 0)
        ValorImagemTxt.Text = FTexto(DvwImagens("valor", e.RowIndex).Value, 0)
        ' The ride's value starts at the image's value.
        CrfVrCorridaTxt.Text = ValorImagemTxt.Text
    End Sub

    ''' <summary>Stores the value typed for the image shown.</summary>
    Private Sub ValorImagemBtn_Click(sender As Object, e As EventArgs) Handles ValorImagemBtn.Click
        Try
            ' An open RD and a chosen image are both needed.
            If Not FRdAberto() OrElse FInteiro(IdImagemTxt.Text) = 0 Then FSemErrosAlertas("Selecione a imagem", "") : Exit Sub
            If Not FValorValido(ValorImagemTxt, 5, 2) Then Exit Sub
            ' The update is limited to an image of this RD; 0 changed rows means the image belongs
            ' elsewhere.
            If FInteiro(FSqlParametros("update TB_IBL set IblVrCorrida=@Valor where IblId=@Id and IblDeposito=@Deposito select @@RowCount",
                                       "@Valor", Fdecimal(ValorImagemTxt.Text), "@Id", CLng(FInteiro(IdImagemTxt.Text)), "@Deposito", cDPT.Deposito)) = 0 Then
                FSemErrosAlertas("Imagem não pertence a este RD", "") : Exit Sub
            End If
            FOcrInsert("TB_IBL", IdImagemTxt.Text, wpLogin, $"Valor alterado para {ValorImagemTxt.Text}")
            ' The grid cell is updated in place instead of reloading the images.
            If DvwImagens.Visible AndAlso DvwImagens.CurrentCell IsNot Nothing Then DvwImagens("valor", DvwImagens.CurrentCell.RowIndex).Value = Fdecimal(ValorImagemTxt.Text)
            FTxtTextoCor(StatusTxt, "Valor da imagem gravado", Color.LightGreen)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uploads voucher images (png/jpg/jpeg up to "RD-Tamanho máximo imagem voucher" KB) to the web
    ''' host as images of the RD (TB_IBL); uploaded files are moved to the folder in PastaDestinoTxt.
    ''' </summary>
    Private Sub BoletosUploadBtn_Click(sender As Object, e As EventArgs) Handles BoletosUploadBtn.Click
        Dim wErros As String = "", wQt As Integer = 0
        Try
            If Not PermitirUploadDeVouchers Then FSemErrosAlertas("Upload de vouchers não permitido", "") : Exit Sub
            If Not FRdAberto() Then Exit Sub
            ' The dialog allows several files and starts in the last folder used.
            ArquivoOfd.Title = "Indique as imagens dos vouchers" : ArquivoOfd.Multiselect = True : ArquivoOfd.FileName = ""
            ArquivoOfd.InitialDirectory = wPastaOrigem : ArquivoOfd.Filter = "Imagens|*.png;*.jpg;*.jpeg"
            If ArquivoOfd.ShowDialog <> DialogResult.OK Then Exit Sub
            ' The folder of the first file chosen is remembered for the next upload.
            wPastaOrigem = Path.GetDirectoryName(ArquivoOfd.FileNames(0))
            Dim cEPR As EPR = lEmpresaDados(1)
            For Each wArquivo As String In ArquivoOfd.FileNames
                Dim wInfo As New FileInfo(wArquivo)
                ' The extension is checked again for each file, and a rejected file only adds a
                ' line to the error list.
                If Not {".png", ".jpg", ".jpeg"}.Contains(wInfo.Extension.ToLower) Then wErros &= $"{wInfo.Name}: formato não permitido{vbCrLf}" : Continue For
                ' The limit is in KB: 500 means 512000 bytes.
                If wInfo.Length > wTamanhoMaximoImagem * 1024 Then wErros &= $"{wInfo.Name}: maior que {wTamanhoMaximoImagem} KB{vbCrLf}" : Continue For
                ' In one transaction the batch raises the TB_IBL counter and uses it as the id,
                ' inserts the image row with the address from dbo.fUrlVoucher, and returns
                ' "id|address". A failure rolls back and returns "0|".
                Dim aStatus() As String = FSqlParametros("begin try" & vbCrLf &
                    "  begin tran" & vbCrLf &
                    "    declare @Id bigint" & vbCrLf &
                    "    update TB_PROXIMO_CODIGO set ProximoCodigo+=1 where NomeTabela='TB_IBL'" & vbCrLf &
                    "    select @Id=ProximoCodigo from TB_PROXIMO_CODIGO where NomeTabela='TB_IBL'" & vbCrLf &
                    "    insert TB_IBL (IblId, IblDeposito, IblUrl, IblDepositadoPor, IblDepositadoEm, IblSituacao) values (@Id, @Deposito, dbo.fUrlVoucher(@Id, @Extensao), @Usuario, SysDateTime(), @Situacao)" & vbCrLf &
                    "    select ltrim(str(@Id))+'|'+dbo.fUrlVoucher(@Id, @Extensao)" & vbCrLf &
                    "  commit tran" & vbCrLf &
                    "end try" & vbCrLf &
                    "begin catch" & vbCrLf &
                    "  rollback tran" & vbCrLf &
                    "  select '0|'" & vbCrLf &
                    "end catch", "@Deposito", cDPT.Deposito, "@Extensao", wInfo.Extension.ToLower, "@Usuario", wpLogin, "@Situacao", IBL.EIblSituacao.UploadRealizado).Split("|"c)
                ' An id of 0 means the row was not written, so nothing is uploaded for that file.
                If FInteiro(aStatus(0)) = 0 Then wErros &= $"{wInfo.Name}: não foi possível gravar{vbCrLf}" : Continue For
                ' The file is uploaded to the address the database built.
                Dim wStatus As String = FFtpUpLoadFile(cEPR, wArquivo, aStatus(1), True, Nothing)
                If wStatus <> "" Then
                    ' A failed upload deletes the row just created, so no image row is left
                    ' without its file.
                    FSqlParametros("delete TB_IBL where IblId=@Id", "@Id", CLng(aStatus(0)))
                    wErros &= $"{wInfo.Name}: {wStatus}{vbCrLf}" : Continue For
                End If
                wQt += 1
                ' The file is moved only when a destination folder is set and exists; otherwise it
                ' stays where it was.
                If PastaDestinoTxt.Text <> "" AndAlso Directory.Exists(PastaDestinoTxt.Text) Then File.Move(wArquivo, Path.Combine(PastaDestinoTxt.Text, wInfo.Name))
            Next
            FTxtTextoCor(StatusTxt, $"Imagens enviadas: {wQt}", If(wErros = "", Color.LightGreen, Color.Yellow))
            FSemErrosAlertas(wErros, "")
            ' The grid is hidden first because BoletosImagensBtn_Click hides a visible grid;
            ' called with it hidden, the handler reloads and shows the images.
            If wQt > 0 Then DvwImagens.Visible = False : BoletosImagensBtn_Click(BoletosImagensBtn, EventArgs.Empty)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>The voucher picture switches between fitting the box and its real size.</summary>
    Private Sub BoletoPbx_Click(sender As Object, e As EventArgs) Handles BoletoPbx.Click
        BoletoPbx.SizeMode = If(BoletoPbx.SizeMode = PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal, PictureBoxSizeMode.Zoom)
    End Sub

    ''' <summary>The button names what it generates: an invoice or a preview.</summary>
    Private Sub CldPreviaChk_CheckedChanged(sender As Object, e As EventArgs) Handles CldPreviaChk.CheckedChanged
        GerarFaturaBtn.Text = If(CldPreviaChk.Checked, "&Gerar prévia", "&Gerar fatura")
    End Sub

    ''' <summary>A QRU of the conveniada itself is keyed by its contract (emitter 2-Conveniada).</summary>
    Private Sub QruDaConveniadaChk_CheckedChanged(sender As Object, e As EventArgs) Handles QruDaConveniadaChk.CheckedChanged
        ' The emitter follows the checkbox only while a ride is being included or changed.
        If {EOperacao.BoletoInclusao, EOperacao.BoletoAlteracao}.Contains(wOperacao) Then EmitenteCbx.SelectedIndex = If(QruDaConveniadaChk.Checked, ECrfEmitente.Conveniada, ECrfEmitente.Propria)
    End Sub

#Region "ELETRÔNICO"

    ''' <summary>Validated integer list of a text box ("1,2 3") for an "in" clause; Nothing when incorrect.</summary>
    Private Function FListaSql(wTxt As TextBox) As String
        ' Semicolons and spaces become commas and empty items are dropped: "1; 2 3,," gives 1, 2
        ' and 3.
        Dim aNumeros = wTxt.Text.Replace(";", ",").Replace(" ", ",").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim wNumero As UInteger
        ' Any item that is not a UInteger rejects the whole list. An empty box gives no items and
        ' returns "", which the search takes as no filter.
        If aNumeros.Any(Function(n) Not UInteger.TryParse(n, wNumero)) Then FSemErrosAlertas($"Lista incorreta: {wTxt.Text}", "") : Return Nothing
        ' Parsing again writes each number in its plain form: "007" becomes "7".
        Return String.Join(",", aNumeros.Select(Function(n) CStr(UInteger.Parse(n))))
    End Function

    ''' <summary>
    ''' Rides released for electronic payment (CrfDeposito -2, which EletronicoDepositar's filter
    ''' also needs) of the period, profile, company,
    ''' contracts, prefixes and kinds chosen, summed per driver in DvwEletronicoResumo.
    ''' </summary>
    Private Sub EletronicoPesquisarBtn_Click(sender As Object, e As EventArgs) Handles EletronicoPesquisarBtn.Click
        Try
            ' Without the permission the search leaves with no alert.
            If Not PodeFazerDepositoEletronicoDeMotoristas Then Exit Sub
            If EletronicoAtePkr.Value.Date < EletronicoDePkr.Value.Date Then FSemErrosAlertas("A data final não pode ser anterior à data inicial", "") : Exit Sub
            Dim lFormas As New List(Of Integer)
            If EletronicoBoletoChk.Checked Then lFormas.Add(ECrfFormaPagto.Voucher)
            If EletronicoBoletoAvulsoChk.Checked Then lFormas.Add(ECrfFormaPagto.VoucherAvulso)
            If EletronicoBoletoEletronicoChk.Checked Then lFormas.Add(ECrfFormaPagto.BoletoEletronico)
            If lFormas.Count = 0 Then FSemErrosAlertas("Indique voucher, avulso e/ou eletrônico", "") : Exit Sub
            Dim wContratos As String = FListaSql(EletronicoContratosTxt), wPrefixos As String = FListaSql(EletronicoPrefixosTxt)
            ' Nothing means a list was rejected and its alert was already shown.
            If wContratos Is Nothing Or wPrefixos Is Nothing Then Exit Sub
            ' The paying company is used only when the setting asks for it, with a position of -1
            ' taken as 0; 0 means no company filter.
            wEletronicoEmpresa = If(EletronicoIndicarEmpresaPagadora, Math.Max(EletronicoEmpresaCbx.SelectedIndex, 0), 0)
            ' The filter is kept in wEletronicoWhere for the per-driver rides. Contracts "10,12"
            ' add " and CrfContrato in (10,12)". The profile is the ride's own, or else the
            ' driver's.
            wEletronicoWhere = $"CrfDeposito=-2 and CrfData between {FSqlData(EletronicoDePkr.Value.Date, "")} and {FSqlData(EletronicoAtePkr.Value.Date, "")} and CrfFormaPagto in ({String.Join(",", lFormas)})" &
                If(EletronicoPerfilCbx.SelectedIndex > 0, $" and isnull(CrfPerfil, MtrPerfil)={FInteiro(lPerfil(EletronicoPerfilCbx.SelectedIndex))}", "") &
                If(wEletronicoEmpresa > 0, $" and CldEmpresa={wEletronicoEmpresa}", "") &
                If(wContratos = "", "", $" and CrfContrato in ({wContratos})") &
                If(wPrefixos = "", "", $" and isnull(MtrPrefixo, MtrExPrefixo) in ({wPrefixos})")
            ' The template in aEletronicoResumo(0) receives a line break, the expression for
            ' overdue debt and the filter.
            aEletronicoResumo(1) = String.Format(aEletronicoResumo(0), vbCrLf, "dbo.fDbtMtrValorVencido([matr])", wEletronicoWhere)
            ' The rides grid is cleared because its rows belonged to the previous search.
            FDvwClear(DvwEletronicoCorridas)
            If Not FDvwFill(Me, DvwEletronicoResumo, aEletronicoResumo) Then Exit Sub
            ' Debts block the payment (an obs without " (L)") when the setting asks so.
            If EletronicoNaoPagarSeHouverDebito Then
                For i As Integer = 0 To DvwEletronicoResumo.RowCount - 1
                    ' A row whose debt is not 0, and whose type is not in the exempt list, gets
                    ' "débito" in obs.
                    If Fdecimal(DvwEletronicoResumo("débito", i).Value) <> 0 And Not aEletronicoNaoVerificarDebitosTipoUnidade.Contains(FTexto(DvwEletronicoResumo("tipo", i).Value, 0)) Then DvwEletronicoResumo("obs", i).Value = "débito"
                Next
            End If
            ' The summary line totals the qt, valor and líquido columns of every listed driver.
            Dim aTotais() As Decimal = FDvwSoma(DvwEletronicoResumo, {"qt", "valor", "líquido"})
            FTxtTextoCor(EletronicoResumoTxt, $"{DvwEletronicoResumo.RowCount} motoristas / {aTotais(0)} corridas / {FdecimalMask(aTotais(1), True, True)} / líquido {FdecimalMask(aTotais(2), True, True)}", Color.LightGreen, True)
            ' The criteria are locked after the search, so the filter kept for the deposit is the
            ' one behind the list shown.
            EletronicoDePkr.Enabled = False : EletronicoAtePkr.Enabled = False : EletronicoPerfilCbx.Enabled = False : EletronicoPesquisarBtn.Enabled = False
            EletronicoDepositarBtn.Enabled = True
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>The rides of the driver double-clicked.</summary>
    Private Sub DvwEletronicoResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwEletronicoResumo.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ' The row index is kept at form level.
        wEletronicoRowIndexPesquisado = e.RowIndex
        Dim wMatricula As Integer = FInteiro(DvwEletronicoResumo("matr", e.RowIndex).Value)
        ' A row with matricula 0 lists the rides of its prefix that have no unit; any other row
        ' lists the rides of that matricula. Both also use the search filter.
        aEletronicoCorridas(1) = String.Format(aEletronicoCorridas(0), vbCrLf, wEletronicoWhere &
                                               If(wMatricula = 0, $" and isnull(CrfPrefixo,0)={FInteiro(DvwEletronicoResumo("pref", e.RowIndex).Value)} and isnull(CrfUnidade,0)=0", $" and MtrMatricula={wMatricula}"))
        If FDvwFill(Me, DvwEletronicoCorridas, aEletronicoCorridas) Then FTxtTextoCor(EletronicoCorridasTxt, $"{DvwEletronicoCorridas.RowCount} corridas", Color.LightGreen, True)
    End Sub

    ''' <summary>Clicking "Pagar em" indicates the payment date (the picker opens).</summary>
    Private Sub EletronicoPagarEmLbl_Click(sender As Object, e As EventArgs) Handles EletronicoPagarEmLbl.Click
        ' The label toggles the picker and turns yellow while the picker is disabled.
        EletronicoPagarEmPkr.Enabled = Not EletronicoPagarEmPkr.Enabled
        EletronicoPagarEmLbl.BackColor = If(EletronicoPagarEmPkr.Enabled, SystemColors.Control, Color.Yellow)
    End Sub

    Private Sub EletronicoDepositarBtn_Click(sender As Object, e As EventArgs) Handles EletronicoDepositarBtn.Click
        ' The deposit itself is done by EletronicoDepositar.
        EletronicoDepositar()
    End Sub

#End Region

End Class
