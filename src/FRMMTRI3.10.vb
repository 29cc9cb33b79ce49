Imports System.Data.SqlClient
Imports QRCoder

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searches by what PrefixoTxt holds: up to 5 digits a prefix, 11 a CPF, 14 a CNPJ, anything
    ''' else part of the name. One driver opens for editing, several go to the list (permission
    ''' 12), and a free prefix opens a new driver.
    ''' </summary>
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            ' The trimmed text picks the kind of search below.
            Dim wTexto As String = PrefixoTxt.Text.Trim
            ' Digits only: the text with everything else removed.
            Dim wDigitos As String = FSoAlgarismos(wTexto)
            Dim wParametro As Object
            ' Empty text searches nothing and puts the cursor back in the box.
            If wTexto = "" Then PrefixoTxt.Focus() : Exit Sub
            ' Only digits and at most 5 of them means a prefix, e.g. "123" searches prefix 123. A
            ' 6 to 10 digit number fails both tests and falls to the name search.
            If wDigitos = wTexto And wDigitos.Length <= 5 Then
                wPesquisa = EPesquisa.Prefixo
                wParametro = CInt(wDigitos)
                wWhere = "where M.MtrPrefixo=@Pesquisa"
            ElseIf wDigitos = wTexto.Replace(".", "").Replace("-", "").Replace("/", "") And {11, 14}.Contains(wDigitos.Length) Then
                wPesquisa = If(wDigitos.Length = 11, EPesquisa.Cpf, EPesquisa.Cnpj)
                wParametro = CLng(wDigitos)
                wWhere = "where M.MtrCpfCnpj=@Pesquisa"
            Else
                wPesquisa = EPesquisa.Nome
                ' Wildcards on both sides match the text anywhere in the name.
                wParametro = $"%{wTexto}%"
                wWhere = "where M.MtrNome like @Pesquisa"
            End If
            wOrderBy = "order by M.MtrSituacao, M.MtrPrefixo, M.MtrMatricula"
            ' MtrSelect takes {0} as the line break, {1} as the where clause and {2} as the order.
            ' The single @Pesquisa parameter carries an Integer, Long or String, depending on the
            ' search kind.
            FDvwFillParametros(DvwMotoristas, String.Format(MtrSelect, vbCrLf, wWhere, wOrderBy), "", "@Pesquisa", wParametro)
            ' Exactly one match opens that driver at once, with no list.
            If DvwMotoristas.RowCount = 1 Then
                SelecionarMotorista(0)
            ElseIf DvwMotoristas.RowCount > 1 Then
                ' Without permission 12 the list is never shown, even though the grid is already
                ' filled.
                If Not PodeVerListaDeMotoristas Then FMsg("Mais de um motorista encontrado: informe o prefixo", MessageBoxIcon.Exclamation) : Exit Sub
                If SaldosChk.Checked Then
                    ' One MTR.FVrSaldo call per row, made only when SaldosChk is checked, replaces
                    ' the saldo column.
                    For i As Integer = 0 To DvwMotoristas.RowCount - 1
                        DvwMotoristas("saldo", i).Value = MTR.FVrSaldo(FInteiro(DvwMotoristas("matrícula", i).Value))
                    Next
                End If
                MotoristaPnl.Tag = True
                Tbc.SelectedIndex = ETbc.Pesquisa
            ElseIf wPesquisa <> EPesquisa.Prefixo Then
                FMsg("Motorista não encontrado", MessageBoxIcon.Exclamation)
            ElseIf Not MatriculaAutomatica And Not MatriculaManual Then
                FMsg("A inclusão de novos motoristas não está configurada", MessageBoxIcon.Warning)
            Else
                ' A blank MTR in lMTR, with the operation set to inclusion, makes
                ' InclusaoAlteracao open an empty driver.
                lMTR = New List(Of MTR) From {New MTR()}
                wOperacao = EOperacao.Inclusao
                InclusaoAlteracao()
                MotoristaPnl.Tag = True
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub SelecionarMotorista(wRowIndex As Integer)
        ' lMTR always holds one driver, read again by the matrícula in the chosen row.
        lMTR = New List(Of MTR) From {New MTR(CInt(FInteiro(DvwMotoristas("matrícula", wRowIndex).Value)))}
        wOperacao = EOperacao.Alteracao
        InclusaoAlteracao()
        MotoristaPnl.Tag = True
    End Sub

    Private Sub DvwMotoristas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwMotoristas.CellDoubleClick
        Try
            If e.RowIndex >= 0 Then SelecionarMotorista(e.RowIndex)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        FGravarDados()
    End Sub

    '═══ Dismiss / reactivate ═══
    Private Sub DesligarBtn_Click(sender As Object, e As EventArgs) Handles DesligarBtn.Click
        Try
            ' Button2 as the default makes Enter answer No.
            If FYesNo($"Confirma o desligamento do prefixo {PrefixoTxt.Text}?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            ' Today's date becomes the dismissal date.
            AlterarSituacao(EMtrSituacao.Desligado, Today)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ReativarBtn_Click(sender As Object, e As EventArgs) Handles ReativarBtn.Click
        Try
            ' Reactivation stops silently without permission; dismissal has no such check here.
            If Not PodeReativarMotoristas Then Exit Sub
            If FYesNo($"Confirma a reativação do prefixo {PrefixoTxt.Text}?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            ' DBNull clears the dismissal date.
            AlterarSituacao(EMtrSituacao.Ativo, DBNull.Value)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Writes the driver's situation and dismissal date, then shows him again.</summary>
    Private Sub AlterarSituacao(wSituacao As Integer, wDesligamento As Object)
        ' The driver comes from lMTR(0), so one must already be loaded.
        Using wCmd As New SqlCommand("update TB_MTR set MtrSituacao=@Situacao, MtrDesligamento=@Desligamento, MtrUsuarioAlt=@Usuario, MtrDtHrAlt=SysDateTime() where MtrMatricula=@Matricula", JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@Situacao", wSituacao)
            wCmd.Parameters.AddWithValue("@Desligamento", wDesligamento)
            wCmd.Parameters.AddWithValue("@Usuario", wpLogin)
            wCmd.Parameters.AddWithValue("@Matricula", lMTR(0).Matricula)
            wCmd.ExecuteNonQuery()
        End Using
        ' The driver is read again from the database, so the form shows the stored situation and
        ' date.
        lMTR = New List(Of MTR) From {New MTR(lMTR(0).Matricula)}
        wOperacao = EOperacao.Alteracao
        InclusaoAlteracao()
    End Sub

    '═══ Slips and debits ═══
    ''' <summary>
    ''' The current open slip: its debit lines (TB_DDB) in DvwLancamentos and, when it has one,
    ''' its PIX QR code in QrCodePbx.
    ''' </summary>
    Private Sub DvwBoletos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwBoletos.CurrentCellChanged, DvwBoletos.CellClick, DvwBoletos.Click
        Try
            ' The QR code is hidden first, so any exit below, or a slip without one, leaves none
            ' on screen.
            QrCodePbx.Visible = False
            ' Nothing loads while the slip grid is hidden or has no current row.
            If DvwBoletos.CurrentRow Is Nothing OrElse Not DvwBoletos.Visible Then Exit Sub
            Dim i As Integer = DvwBoletos.CurrentRow.Index
            ' True keeps DvwLancamentos as it is rather than hiding it.
            ExibirDetalhesDoDebito(DvwLancamentos, FInteiro(DvwBoletos("boleto", i).Value), True)
            Dim wQrCode As String = FTexto(DvwBoletos("URL QR code", i).Value, 0)
            If wQrCode = "" Then Exit Sub
            ' Error correction level M. GetGraphic(5) draws 5 pixels per module and returns PNG
            ' bytes, which are read into the image. The stream stays open because Image.FromStream
            ' needs it for the image's life.
            Using wGerador As New QRCodeGenerator, wDados As QRCodeData = wGerador.CreateQrCode(wQrCode, QRCodeGenerator.ECCLevel.M)
                QrCodePbx.Image = Image.FromStream(New IO.MemoryStream(New PngByteQRCode(wDados).GetGraphic(5)))
            End Using
            QrCodePbx.Visible = True
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' A click on the code hides it again.
    ''' </summary>
    Private Sub QrCodePbx_Click(sender As Object, e As EventArgs) Handles QrCodePbx.Click
        QrCodePbx.Visible = False
    End Sub

    Private Sub DvwLancamentos_Click(sender As Object, e As EventArgs) Handles DvwLancamentos.Click
        ' A click on the debit lines hides them.
        DvwLancamentos.Visible = False
    End Sub

    Private Sub ExibirDetalhesDoDebito(Dvw As DataGridView, wNumero As Integer, Visible As Boolean)
        FDvwFillParametros(Dvw, $"select DdbNumero[boleto], DdbHistorico[histórico], DdbDescricao[descrição], DdbValor[valor], DdbParcela[parcela], DdbParcelas[parcelas],{vbCrLf}" &
                                $"       DdbMesCompetencia[mês], DdbAnoCompetencia[ano], DdbUsuarioAlt[usuário], DdbDtHrAlt[alterado em] from TB_DDB where DdbNumero=@Numero order by DdbHistorico",
                           "", "@Numero", wNumero)
        ' Passing False hides the grid after filling it; True leaves its visibility unchanged.
        If Not Visible Then Dvw.Visible = False
    End Sub

    Private Sub ExcluirDebitoBtn_Click(sender As Object, e As EventArgs) Handles ExcluirDebitoBtn.Click
        ExcluirDebito(DvwLancamentos)
    End Sub

    Private Sub DvwDdb_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDdb.CellDoubleClick
        If e.RowIndex >= 0 Then ExcluirDebito(DvwDdb)
    End Sub

    ''' <summary>Deletes the debit line selected in Dvw (DDB.Excluir) and shows the debits again.</summary>
    Private Sub ExcluirDebito(Dvw As DataGridView)
        Try
            ' Without permission, nothing happens and no message is shown.
            If Not PodeExcluirDebitoMotorista Then Exit Sub
            ' The grid must be showing and have a current row, which is the debit to delete.
            If Not Dvw.Visible OrElse Dvw.CurrentRow Is Nothing Then FMsg("Clique no boleto e selecione o débito a excluir", MessageBoxIcon.Exclamation) : Exit Sub
            Dim i As Integer = Dvw.CurrentRow.Index
            ' The value is read once and used both in the prompt and in DDB.Excluir.
            Dim wValor As Decimal = Fdecimal(Dvw("valor", i).Value)
            If FYesNo($"Confirma a exclusão do débito {Dvw("descrição", i).Value} de {FdecimalMask(wValor, True, True, 0)}?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            ' DDB.Excluir takes the slip number, the history and the value. "ok" means success;
            ' any other text is shown as the error.
            Dim wStatus As String = DDB.Excluir(FInteiro(Dvw("boleto", i).Value), FInteiro(Dvw("histórico", i).Value), wValor)
            If wStatus <> "ok" Then FSemErrosAlertas(wStatus, "") : Exit Sub
            ' The grid is hidden and the debits reloaded, so the deleted line no longer shows.
            Dvw.Visible = False
            ExibirDebitosDoMotorista()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>New due date for the current open slip (DBT.AlterarVencimento asks for it).</summary>
    Private Sub AlterarVencimentoBtn_Click(sender As Object, e As EventArgs) Handles AlterarVencimentoBtn.Click
        Try
            ' Without a current slip row there is nothing to change.
            If DvwBoletos.CurrentRow Is Nothing Then Exit Sub
            Dim i As Integer = DvwBoletos.CurrentRow.Index
            ' The inner Finally reloads the debits whether the change worked, failed or threw; an
            ' exception still reaches FErro through the outer Catch.
            Try
                wStatus = New DBT().AlterarVencimento(FInteiro(DvwBoletos("empresa", i).Value), FInteiro(DvwBoletos("boleto", i).Value), CDate(DvwBoletos("vencimento", i).Value))
                ' Both an empty status and "ok" count as success and show nothing.
                If wStatus <> "" And wStatus <> "ok" Then FSemErrosAlertas(wStatus, "")
            Finally
                ExibirDebitosDoMotorista()
            End Try
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Prints, or e-mails, the selected open slips, or all of them (FRMDBTC1).</summary>
    Private Sub ImprimirBoletosOuEmailBtn_Click(sender As Object, e As EventArgs) Handles ImprimirBoletosOuEmailBtn.Click
        Try
            ' This needs a loaded driver and at least one slip in the grid.
            If lMTR.Count = 0 OrElse DvwBoletos.RowCount = 0 Then Exit Sub
            Dim lBoletos As New List(Of Integer)
            ' Only fully selected rows count; with none selected, all of the driver's slips go
            ' out.
            For Each wRow As DataGridViewRow In DvwBoletos.SelectedRows
                lBoletos.Add(FInteiro(wRow.Cells("boleto").Value))
            Next
            ' For example slips 10 and 12 selected give " and FtmNumero in (10,12)"; no selection
            ' filters by the driver's matrícula.
            wWhere = If(lBoletos.Count = 0, $" and FtmMatricula={lMTR(0).Matricula}", $" and FtmNumero in ({String.Join(",", lBoletos)})")
            ' The e-mail checkbox chooses between sending and printing, and the date picker sets
            ' the date the slips are updated to.
            FRMDBTC1.FSolicitarImpressao(wWhere, " order by FtmPrefixo, DbtVencimento", BoletosPorEmailChk.Checked, AtualizarParaPkr.Value.Date)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub BoletosPorEmailChk_CheckedChanged(sender As Object, e As EventArgs) Handles BoletosPorEmailChk.CheckedChanged
        ' The button label follows the checkbox.
        ImprimirBoletosOuEmailBtn.Text = If(BoletosPorEmailChk.Checked, "Enviar boleto(s)", "Imprimir boleto(s)")
    End Sub

    '═══ Lançamentos tab ═══
    ''' <summary>The debit lines of the slip chosen in DvwFtm go to DvwDdb ("Detalhes do débito").</summary>
    Private Sub DvwFtm_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwFtm.CurrentCellChanged
        Try
            If DvwFtm.CurrentRow Is Nothing OrElse Not DvwFtm.Visible Then Exit Sub
            ' The third argument is True only while the button offers "BoletosAvulsos", which is
            ' when BltDdbBtn_Click last showed the details. Otherwise DvwDdb is filled but hidden.
            ExibirDetalhesDoDebito(DvwDdb, FInteiro(DvwFtm("núm.boleto", DvwFtm.CurrentRow.Index).Value), BltDdbBtn.Text = aBltDdb(EBltDdb.BoletosAvulsos))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pays an open slip from the driver's RD balance (aRegistrarPagamento); without balance only
    ''' with the permission to settle anyway.
    ''' </summary>
    Private Sub DvwFtm_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwFtm.CellDoubleClick
        Try
            ' Double-clicking a header row, or doing so without permission, does nothing.
            If e.RowIndex < 0 Or Not PodePagarDebitosComSaldoDeRds Then Exit Sub
            ' Only slips whose situation is open can be paid.
            If FInteiro(DvwFtm("sit", e.RowIndex).Value) <> DBT.ESituacao.Aberto Then Exit Sub
            Dim wNumero As Integer = FInteiro(DvwFtm("núm.boleto", e.RowIndex).Value)
            ' The slip's value is offered as the default. Cancel returns "", which exits; a
            ' non-numeric answer makes CDec throw, which FErro reports.
            Dim wValor As String = InputBox($"Pagar o boleto {wNumero} com o saldo de RDs. Valor:", wpProjeto, Fdecimal(DvwFtm("valor", e.RowIndex).Value))
            If wValor = "" Then Exit Sub
            ' Item 0 is the template and item 1 the filled statement. After the line break it
            ' receives the slip number, today, the due date, the value, "S" or "N" for settling
            ' without enough balance, and the login.
            aRegistrarPagamento(1) = String.Format(aRegistrarPagamento(0), vbCrLf, FSqlNumeric(wNumero, ",", True), FSqlData(Today, ","),
                                                   FSqlData(DvwFtm("vencimento", e.RowIndex).Value, ","), FSqlNumeric(CDec(wValor), ",", True),
                                                   FSqlStr(If(PodeQuitarDebitoMesmoComSaldoInsuficiente, "S", "N"), True, ","), FSqlStr(wpLogin, True, ","))
            ' The scalar result is read as the status text. Only a result without errors reloads
            ' the whole driver.
            If FSemErrosAlertas(FTexto(FSqlExecuteScalar(aRegistrarPagamento(1)), 0), "") Then ExibirDadosDoMotorista(lMTR(0))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub BltDdbBtn_Click(sender As Object, e As EventArgs) Handles BltDdbBtn.Click
        ' True when the button offers the separate slips; that click shows DvwBlt and flips the
        ' label. Either grid is shown only if it has rows.
        Dim wExibirBlt As Boolean = BltDdbBtn.Text = aBltDdb(EBltDdb.BoletosAvulsos)
        DvwBlt.Visible = wExibirBlt And DvwBlt.RowCount > 0
        DvwDdb.Visible = Not wExibirBlt And DvwDdb.RowCount > 0
        ' The title shows what is now on screen, and the button then offers the other view.
        FTxtTextoCor(BltDdbTxt, aBltDdb(If(wExibirBlt, EBltDdb.BoletosAvulsos, EBltDdb.DetalhesDoDebito)), SystemColors.Window, False)
        BltDdbBtn.Text = aBltDdb(If(wExibirBlt, EBltDdb.DetalhesDoDebito, EBltDdb.BoletosAvulsos))
    End Sub

    ''' <summary>The entries of the RD chosen in DvwDpt go to DvwLdp.</summary>
    Private Sub DvwDpt_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwDpt.CurrentCellChanged, DvwDpt.CellClick
        Try
            If DvwDpt.CurrentRow Is Nothing OrElse Not DvwDpt.Visible Then Exit Sub
            ' The number of the chosen RD.
            Dim wDeposito As Integer = FInteiro(DvwDpt("depósito", DvwDpt.CurrentRow.Index).Value)
            ' The template in item 0 is filled into item 1, which FDvwFill then runs.
            aLdpLancamentosDoRD(1) = String.Format(aLdpLancamentosDoRD(0), vbCrLf, wDeposito)
            FDvwFill(Me, DvwLdp, aLdpLancamentosDoRD)
            FTxtTextoCor(LdpTxt, $"{cLancamentosDoRd} {wDeposito}", SystemColors.Window, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Back to the driver's statement.</summary>
    Private Sub LdpTxt_Click(sender As Object, e As EventArgs) Handles LdpTxt.Click
        ' Nothing happens unless a driver has been read.
        If lMTR.Count = 0 OrElse lMTR(0).StatusLeitura = 0 Then Exit Sub
        ExibeExtratoDoMotorista()
        FTxtTextoCor(LdpTxt, cLancamentosDoMotorista, SystemColors.Window, True)
    End Sub

    ''' <summary>
    ''' On an entry of DvwLdp: a credit in account (201) is redirected to maintenance payment
    ''' (aRedirecionarCreditos); any other entry within the set number of days gets a new history
    ''' (aAlterarHistorico). Each needs its permission.
    ''' </summary>
    Private Sub DvwLdp_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwLdp.CellDoubleClick
        Try
            If e.RowIndex < 0 Then Exit Sub
            ' The id column is "lanç" or "lançamento", depending on which query filled the grid.
            Dim cLdpAtual As New LDP(FInteiro(DvwLdp(If(DvwLdp.Columns.Contains("lanç"), "lanç", "lançamento"), e.RowIndex).Value))
            Dim wResposta As String
            ' An entry that can't be read is ignored.
            If cLdpAtual.StatusLeitura = 0 Then Exit Sub
            ' History 201 is tested first. A 201 entry without the redirect permission falls
            ' through to the history change instead.
            If cLdpAtual.Historico = 201 And PodeRedirecionarCreditos Then
                ' The whole entry value is offered; Cancel returns "" and stops.
                wResposta = InputBox("Valor a redirecionar para pagamento de manutenção:", wpProjeto, cLdpAtual.Valor)
                If wResposta = "" Then Exit Sub
                aRedirecionarCreditos(1) = String.Format(aRedirecionarCreditos(0), vbCrLf, FSqlNumeric(cLdpAtual.Lancamento, ",", True), FSqlNumeric(cLdpAtual.Valor, ",", True),
                                                         FSqlNumeric(CDec(wResposta), ",", True), FSqlStr(wpLogin, True, ","))
                wStatus = FTexto(FSqlExecuteScalar(aRedirecionarCreditos(1)), 0)
            ElseIf PodeAlterarHistorico And (Today - cLdpAtual.Data).TotalDays <= wPrazoEmDiasParaAlteracaoDeHistoricos Then
                wResposta = InputBox("Novo histórico:", wpProjeto, cLdpAtual.Historico)
                If wResposta = "" Then Exit Sub
                ' Val reads the leading number, so text with no number gives history 0.
                cHTR = New HTR(CInt(Val(wResposta)))
                If cHTR.StatusLeitura = 0 Then FMsg("Histórico inexistente", MessageBoxIcon.Exclamation) : Exit Sub
                ' The arguments are the entry, its value twice, the old history, the new history's
                ' code and name, the account, the situation and the login.
                aAlterarHistorico(1) = String.Format(aAlterarHistorico(0), vbCrLf, FSqlNumeric(cLdpAtual.Lancamento, ",", True), FSqlNumeric(cLdpAtual.Valor, ",", True),
                                                     FSqlNumeric(cLdpAtual.Valor, ",", True), FSqlNumeric(cLdpAtual.Historico, ",", True), FSqlNumeric(cHTR.Historico, ",", True),
                                                     FSqlStr(cHTR.Nome, True, ","), FSqlNumeric(cLdpAtual.CtaConta, ",", True), FSqlNumeric(cLdpAtual.Situacao, ",", False), FSqlStr(wpLogin, True, ","))
                wStatus = FTexto(FSqlExecuteScalar(aAlterarHistorico(1)), 0)
            Else
                Exit Sub
            End If
            ' A failed status stops before anything is refreshed.
            If Not FSemErrosAlertas(wStatus, "") Then Exit Sub
            ExibeSaldoDoMotorista()
            ' The statement is reloaded only when the grid's Tag says it is showing one.
            If FTexto(DvwLdp.Tag, 0).StartsWith("Extrato") Then ExibeExtratoDoMotorista()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Balances of every driver (MTR.FVrSaldo), the inactive ones when asked.</summary>
    Private Sub SaldosBtn_Click(sender As Object, e As EventArgs) Handles SaldosBtn.Click
        Try
            If Not PodeVerListaDeMotoristas Then Exit Sub
            ' Situation 3 is left out unless the inactive drivers are asked for. Saldo starts at
            ' 0.00 and is filled per row below.
            wSelect = $"select MtrPrefixo[prefixo], MtrNome[nome], MtrMatricula[matrícula], MtrSituacao[sit], 0.00[saldo] from TB_MTR{If(IncluirOsInativosChk.Checked, "", " where MtrSituacao<>3")} order by MtrPrefixo, MtrMatricula"
            ' FDvwFill shows the message and returns False when no row comes back.
            If Not FDvwFill(DvwSaldos, wSelect, "", "Nenhum motorista encontrado") Then Exit Sub
            For i As Integer = 0 To DvwSaldos.RowCount - 1
                DvwSaldos("saldo", i).Value = MTR.FVrSaldo(FInteiro(DvwSaldos("matrícula", i).Value))
            Next
            ' The button and checkbox are hidden once the list is loaded.
            SaldosBtn.Visible = False
            IncluirOsInativosChk.Visible = False
            MotoristaPnl.Tag = True
            Tbc.SelectedIndex = ETbc.Lancamentos
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    '═══ Photo ═══
    Private Sub FotoBtn_Click(sender As Object, e As EventArgs) Handles FotoBtn.Click
        ' The button toggles between showing and hiding the photo.
        Foto(If(ExibindoFoto, EFoto.OcultarFoto, EFoto.ExibirFoto))
    End Sub

    Private Sub FotoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FotoCbx.SelectedIndexChanged
        ' The combo's index is passed as an EFoto, so its items follow that enum's order.
        If lMTR.Count = 0 OrElse lMTR(0).StatusLeitura = 0 Then Exit Sub
        Foto(FotoCbx.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Shows or hides the photo; updating sends the chosen file to the company's FTP (the same
    ''' place as its image address) and deleting removes it, both writing MtrUrl.
    ''' </summary>
    Private Sub Foto(wFoto As EFoto)
        Try
            ' wUrl stays Nothing for a deletion, which writes NULL to MtrUrl below.
            Dim wUrl As String = Nothing
            Select Case wFoto
                Case EFoto.ExibirFoto
                    ' Showing and hiding leave before the database update.
                    ExibirFoto() : Exit Sub
                Case EFoto.OcultarFoto
                    FotoBrw.Visible = False : ExibindoFoto = False : Exit Sub
                Case EFoto.AtualizarFoto
                    If Not PodeUploadMotoristas Then Exit Sub
                    ArquivoOfd.InitialDirectory = wPastaFotos
                    If ArquivoOfd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    ' Only the file name is stored; the upload goes to the first company's FTP.
                    wUrl = IO.Path.GetFileName(ArquivoOfd.FileName)
                    ' A failed upload exits before the update, so MtrUrl keeps its old value.
                    If Not FSemErrosAlertas(FFtpUpLoadFile(lEmpresaDados(1), ArquivoOfd.FileName), "") Then Exit Sub
                Case EFoto.ExcluirFoto
                    ' With no permission, or no stored photo, there is nothing to delete.
                    If Not PodeUploadMotoristas Or lMTR(0).Url = "" Then Exit Sub
                    If FYesNo("Confirma a exclusão da foto?", MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
                    FFtpDeleteFile(lEmpresaDados(1), lMTR(0).Url)
                    FotoBrw.Visible = False : ExibindoFoto = False
            End Select
            Using wCmd As New SqlCommand("update TB_MTR set MtrUrl=@Url where MtrMatricula=@Matricula", JalviRenSql.Connection)
                ' Nothing becomes NULL; CObj lets If return either a String or DBNull.
                wCmd.Parameters.AddWithValue("@Url", If(wUrl, CObj(DBNull.Value)))
                wCmd.Parameters.AddWithValue("@Matricula", lMTR(0).Matricula)
                wCmd.ExecuteNonQuery()
            End Using
            ' The in-memory driver is kept in step with the row just written.
            lMTR(0).Url = If(wUrl, "")
            ' A new upload is shown at once.
            If wUrl IsNot Nothing Then ExibirFoto()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    '═══ Fields ═══
    Private Sub AceitarBoletosTerceirosChk_CheckedChanged(sender As Object, e As EventArgs) Handles AceitarBoletosTerceirosChk.CheckedChanged
        ' Checked, the box turns yellow.
        AceitarBoletosTerceirosChk.BackColor = If(AceitarBoletosTerceirosChk.Checked, Color.Yellow, Color.Transparent)
    End Sub

    Private Sub UsarPixChk_CheckedChanged(sender As Object, e As EventArgs) Handles UsarPixChk.CheckedChanged
        ' The PIX note shows only while PIX is checked.
        ObsPixLbl.Visible = UsarPixChk.Checked
    End Sub

    ''' <summary>The agency, account and its type belong to the bank: no bank, none of them.</summary>
    Private Sub BancoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles BancoCbx.SelectedIndexChanged
        ' Index 0 is the no-bank entry; any other bank keeps the fields.
        If BancoCbx.SelectedIndex <> 0 Then Exit Sub
        AgenciaTxt.Text = "" : ContaTxt.Text = ""
        ' The guard avoids setting an index on an empty list.
        If TipoContaCbx.Items.Count > 0 Then TipoContaCbx.SelectedIndex = 0
    End Sub

    ''' <summary>RG and CPF for a person (1), state registration and CNPJ for a company (2).</summary>
    Private Sub PessoaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PessoaCbx.SelectedIndexChanged
        ' Index 0, or no selection, leaves the labels unchanged.
        If PessoaCbx.SelectedIndex < 1 Then Exit Sub
        RgInscrLbl.Text = If(PessoaCbx.SelectedIndex = 1, "RG:", "IE:")
        ' The field formats for the document boxes switch together with the label.
        FTxtGotFocus(RgInscrTxt, If(PessoaCbx.SelectedIndex = 1, "RG,T,3,25", "Inscr.Estadual,T,3,25"))
        FTxtGotFocus(CpfCnpjTxt, If(PessoaCbx.SelectedIndex = 1, "CPF,CPF,O", "CNPJ,CNPJ,O"))
    End Sub

    Private Sub PessoaTitularCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PessoaTitularCbx.SelectedIndexChanged
        ' Any choice other than 1 or 2 blanks the label.
        CpfCnpjTitularLbl.Text = If(PessoaTitularCbx.SelectedIndex = 1, "CPF:", If(PessoaTitularCbx.SelectedIndex = 2, "CNPJ:", ""))
    End Sub

    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Dim wEmpresa As Integer = EmpresaCbx.SelectedIndex
        ' The logo shows only for an index above 0 within lEmpresaDados and with a logo address.
        ' The range test runs first, so the list is never indexed out of range.
        EmpresaPbx.Visible = wEmpresa > 0 AndAlso wEmpresa < lEmpresaDados.Count AndAlso FTexto(lEmpresaDados(wEmpresa).UrlLogo, 0) <> ""
        ' Loaded once a logo: the box has one WebClient, busy while the logo loads.
        If EmpresaPbx.Visible And EmpresaPbx.ImageLocation <> lEmpresaDados(wEmpresa).UrlLogo Then EmpresaPbx.LoadAsync(lEmpresaDados(wEmpresa).UrlLogo)
    End Sub

    ''' <summary>On a new driver the profile brings its company and the unit type of the prefix.</summary>
    Private Sub PerfilCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PerfilCbx.SelectedIndexChanged
        ' Only a new driver, a real profile (index 1 up) and loaded profiles fill the fields.
        If wOperacao <> EOperacao.Inclusao Or PerfilCbx.SelectedIndex < 1 Or lPFI Is Nothing Then Exit Sub
        Dim cPFI As PFI = lPFI(PerfilCbx.SelectedIndex)
        ' Each index is applied only if the combo has that many items.
        If cPFI.Empresa < EmpresaCbx.Items.Count Then EmpresaCbx.SelectedIndex = cPFI.Empresa
        ' Val of a non-numeric prefix gives 0.
        Dim wTipo As Integer = PFI.FPfiTipoUnidade(cPFI, CInt(Val(PrefixoTxt.Text)))
        If wTipo < TipoUnidadeCbx.Items.Count Then TipoUnidadeCbx.SelectedIndex = wTipo
    End Sub

    ''' <summary>
    ''' Shows the fields that the unit type has (settings "FRMMTRI3-tipos de unidade com ..."):
    ''' fee, CONDUTAX, permit, driver's licence, vehicle. Second units take the vehicle of the first
    ''' driver through BarraPrefixoTxt.
    ''' </summary>
    Private Sub TipoUnidadeCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoUnidadeCbx.SelectedIndexChanged
        Dim wTipo As Integer = TipoUnidadeCbx.SelectedIndex
        ' aTipoComVeiculo still Nothing means the settings aren't loaded, so nothing changes.
        If wTipo < 0 Or aTipoComVeiculo Is Nothing Then Exit Sub
        ' True when the setting array has an entry for this type and it reads as true. A type
        ' beyond the array, e.g. 4 against 3 entries, hides the fields.
        Dim wTem = Function(aTipo() As String) wTipo < aTipo.Length AndAlso FBoolean(aTipo(wTipo))
        For Each wObj As Control In {MensalidadeLbl, PeriodoMensalidadeLbl, PeriodoMensalidadeCbx, TabelaMensalidadeLbl, TabelaMensalidadeCbx, VenctoMensalidadeLbl, VenctoMensalidadeTxt, DescMensalidadeLbl, DescMensalidadeTxt, RegistrarMensalidadeChk}
            wObj.Visible = wTem(aTipoComMensalidade)
        Next
        For Each wObj As Control In {CondutaxLbl, CondutaxTxt, CondutaxValidadeLbl, CondutaxValidadeTxt}
            wObj.Visible = wTem(aTipoComCondutax)
        Next
        For Each wObj As Control In {AlvaraLbl, AlvaraTxt, AlvaraVenctoLbl, AlvaraVenctoTxt, AlvaraProprietarioGbx}
            wObj.Visible = wTem(aTipoComAlvara)
        Next
        For Each wObj As Control In {CnhLbl, CnhTxt, CnhCategoriaLbl, CnhCategoriaCbx, CnhValidadeLbl, CnhValidadeTxt}
            wObj.Visible = wTem(aTipoComCondutor)
        Next
        VeiculoGbx.Visible = wTem(aTipoComVeiculo)
        ' BarraPrefixoTxt is editable only for the two second-unit types.
        FTxtReadOnly(BarraPrefixoTxt, Not {EMtrTipoUnidade.Comum2o, EMtrTipoUnidade.Acessivel2o}.Contains(wTipo), False, True, True, True)
    End Sub

    ''' <summary>The first driver of a second unit: his data and vehicle, or why he can't be.</summary>
    Private Sub BarraPrefixoTxt_LostFocus(sender As Object, e As EventArgs) Handles BarraPrefixoTxt.LostFocus
        Try
            ' Nothing is checked for a read-only or empty box.
            If BarraPrefixoTxt.ReadOnly Or BarraPrefixoTxt.Text = "" Then Exit Sub
            Dim wRetorno As String = FVerificarBarraPrefixo()
            ' On error, the third "|"-separated field of the return is the message shown.
            If wRetorno.Contains("|ERRO") Then FSemErrosAlertas(wRetorno.Split("|")(2), "")
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
