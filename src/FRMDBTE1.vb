' Lists drivers whose open, remitted boletos fall due within a chosen date range, and sends those
' boletos by e-mail. Searching fills the summary grid from aResumo and, only when that works, the
' boletos grid from aBoletos; both use the same period filter. A click on a boleto's row header
' loads its entries into the third grid. Sending walks the selected summary rows and collects each
' driver's open document numbers. It passes them to FRMDBTC1.FSolicitarImpressao and writes "S" or
' "erro" into the row's envio column, so a later pass skips rows already sent.
Imports SolnoLor.Funções
Imports SolnoLor.JalviRenFuncoes
Imports System.Drawing.Color

Friend Class FRMDBTE1

#Region "Declaarações"
    Dim AlertarSobreBoletosSemQrCode As Boolean
    ''' <summary>
    ''' Slot 0 is the SQL template, where {0} becomes line breaks and {1} the due-date filter.
    ''' Before FDvwFill reads the array, the formatted query goes into slot 1 and a period caption
    ''' into slot 4. The date filter sits only in the subquery that picks drivers, so a listed
    ''' driver's totals cover all of their open remitted boletos, not only those in the range.
    ''' s/desc adds FtmDescPagtoEmDia back onto the debit, while c/desc is the debit alone.
    ''' </summary>
    Dim aResumo() As String =
                    {" select ''[envio], MtrPrefixo[pref], MtrMatricula[matr], MtrNome[nome], JalviRen.dbo.fCpfCnnpj(MtrPessoa, MtrCpfCnpj)[cpf/cnpj], MtrPlaca[placa], " &
                     "MtrEmail[e-mail], count(1)[qt],{0}" &
                     "        sum(DbtVrDebito+isnull(FtmDescPagtoEmDia ,0.00))[s/desc], sum(DbtVrDebito)[c/desc] from TB_FTM{0}" &
                     "        left join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=2 and DbtDocumento=FtmNumero{0}" &
                     "        left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
                     "        where DbtSituacao=1 and DbtTipo=2 and DbtVrDebito>0 and DbtNumRemessa>0 and MtrSituacao=1 and MtrEmail is not null and FtmMatricula in{0}" &
                     "(select FtmMatricula from TB_DBT{0}" &
                     "        left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento{0}" &
                     "        where DbtTipo=2 and DbtSituacao=1 and DbtVrDebito>0 and DbtNumRemessa>0{1}{0}" &
                     "        group by FtmMatricula){0}" &
                     "        group by MtrPrefixo, MtrMatricula, MtrNome, MtrPessoa, MtrCpfCnpj, MtrPlaca, MtrEmail{0}" &
                     "        order by [pref]", "---",
                     "T║║N|I║#000|I|T|T|T|T|I|V|V",
                     "Nenhum boleto encontrado no período indicado", "Tag"}
    ''' <summary>
    ''' Uses the same slot layout as aResumo. {1} appears twice: in the driver subquery and inside
    ''' the ordering case, which sorts rows without a DfjId first (1 before 2). The QR-code count in
    ''' PesquisarBtn_Click depends on that ordering.
    ''' </summary>
    Dim aBoletos() As String =
                    {" select MtrPrefixo[pref], FtmMatricula[matr], DbtVencimento[vencimento], DbtDocumento[nr.boleto], DbtVrDebito+isnull(FtmDescPagtoEmDia ,0.00)[s/desc]," &
                     "{0}         DbtVrDebito[c/desc], DfjUrlQrCode[URL QR code], DfjId[ID QR code], isnull(EprImgSrc,'')+DfjUrl[url imagem] from TB_FTM{0}" &
                     "        left join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=2 and DbtDocumento=FtmNumero{0}" &
                     "        left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
                     "        left join TB_EPR on EprEmpresa=1{0}" &
                     "        left join TB_DFJ on DfjCadastro=DbtEmpresa and DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
                     "        where DbtSituacao=1 and DbtTipo=2 and DbtVrDebito>0 and DbtNumRemessa>0 and MtrSituacao=1 and MtrEmail is not null and FtmMatricula in{0}" &
                     "(select FtmMatricula from TB_DBT{0}" &
                     "        left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento{0}" &
                     "        where DbtTipo=2 and DbtSituacao=1 and DbtVrDebito>0 and DbtNumRemessa>0{1}{0}" &
                     "        group by FtmMatricula){0}" &
                     "        order by case when DfjId is null{1} then 1 else 2 end, [pref], [vencimento], [nr.boleto]{0}", "---",
                     "I║#000|I|D|T|V|V|T|I|T", "", "Tag"}
    ''' <summary>
    ''' {1} and {2} take the driver and boleto number from the clicked DvwBoletos row, both
    ''' converted to integers first.
    ''' </summary>
    Dim aLancamentos() As String =
                    {"select DdbHistorico[hist], DdbDescricao[descrição], DdbValor[valor], DdbUsuarioAlt[gerado por], DdbDtHrAlt[gerado em] from TB_DDB{0}" &
                     "       where DdbMatricula={1} and DdbNumero={2}{0}" &
                     "       order by DdbHistorico", "---",
                     "I|T|V|T|DH", "", "Tag"}

    ''' <summary>
    ''' These are set per driver in EnviarBtn_Click. wMatriculas holds the DbtDocumento values
    ''' returned by FSqlIntegerList, which are placed inside the in (...) clause, not matriculas.
    ''' </summary>
    Dim wMatriculas As String
    Dim wWhereBoletos As String
    Dim wOrderByBoletos As String
#End Region

#Region "DEFAULT"
    Private Sub FRMDBTE1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Without this permission the form closes before any other setup runs.
            If Not FPermissaoPara("FRMDBTE1-envio de mensalidades por e-mail") Then
                FMsg("Acesso negado", MessageBoxIcon.Exclamation) : Me.Close() : Exit Sub
            End If

            ' Sets the final due date to the last day of next month. On 15 March, AddDays(1 - 15)
            ' gives 1 March, AddMonths(2) gives 1 May and AddDays(-1) gives 30 April.
            With VencimentoAtePkr : .Value = Now.Date.AddDays(1 - Now.Date.Day).AddMonths(2).AddDays(-1) : End With

            Dim wDvw() As DataGridView = {DvwResumo, DvwBoletos, DvwLancamentos}
            FDvwBotaoDireitoMouse(wDvw)

            ' This setting is read only here, so a change takes effect only when the form is
            ' opened again.
            AlertarSobreBoletosSemQrCode = FBoolean(FOcrSelect("FRMDBTE1-Alertar sobre boletos sem QR-code"))

            ' Paired with FFrmSaveWLS in FormClosing.
            FFrmLoadWLS(Me, True, True)
            AcceptButton = PesquisarBtn : CancelButton = SairBtn

        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub

    Private Sub VencimentoDeLbl_Click(sender As Object, e As EventArgs) Handles VencimentoDeLbl.Click
        VencimentoDePkr.Visible = Not VencimentoDePkr.Visible
    End Sub
    Private Sub VencimentoAteLbl_Click(sender As Object, e As EventArgs) Handles VencimentoAteLbl.Click
        VencimentoAtePkr.Visible = Not VencimentoAtePkr.Visible
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Dim wBoletosSemQrCode As Integer = 0
        Try
            ' Compares dates only, so two pickers on the same day pass whatever their times.
            If VencimentoAtePkr.Value.Date < VencimentoDePkr.Value.Date Then
                FMsg("Vencimento final não pode ser anterior ao inicial", MessageBoxIcon.Exclamation) : Exit Sub
            End If

            Dim wDvw() As DataGridView = {DvwResumo, DvwBoletos, DvwLancamentos}
            ' Clears all three grids first, so boletos and entries from an earlier search do not
            ' stay visible when the new summary fails.
            FDvwClear(wDvw)

            aResumo(1) = String.Format(aResumo(0), vbCrLf, FPkrPeriodo("DbtVencimento", VencimentoDePkr, VencimentoAtePkr, True, False))
            aResumo(4) = FStrPeriodo("Motoristas com boletos a serem enviados por e-mail", VencimentoDePkr, VencimentoAtePkr)
            ' The boletos query runs only when the summary fill returns True.
            If FDvwFill(Me, DvwResumo, aResumo) Then
                aBoletos(1) = String.Format(aBoletos(0), vbCrLf, FPkrPeriodo("DbtVencimento", VencimentoDePkr, VencimentoAtePkr, True, False))
                aBoletos(4) = FStrPeriodo("Boletos dos motoristas a serem enviados por e-mail", VencimentoDePkr, VencimentoAtePkr)
                If FDvwFill(Me, DvwBoletos, aBoletos) Then
                    If AlertarSobreBoletosSemQrCode Then
                        ' Counts rows until the first whose ID converts to a positive number. This
                        ' covers every row without a QR code only because aBoletos sorts them
                        ' first. With IDs empty, empty, 57, the count is 2.
                        For i As Integer = 0 To DvwBoletos.Rows.Count - 1
                            If FInteiro(DvwBoletos.Item("ID QR code", i).Value) > 0 Then Exit For
                            wBoletosSemQrCode += 1
                        Next
                        ' Adds "s" to boleto unless the count is exactly 1.
                        If wBoletosSemQrCode > 0 Then FMsg($"Há {wBoletosSemQrCode} boleto{If(wBoletosSemQrCode = 1, "", "s")} sem QR-code", MessageBoxIcon.Exclamation)
                    End If
                End If
            End If

        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            ' Only a double-click on the top-left header cell, where both indexes are -1, prints
            ' the grid, with totals on the listed columns.
            If e.ColumnIndex < 0 And e.RowIndex < 0 Then
                FDvwImpressao(Me, DvwResumo, aResumo, {"e-mail|TOTAL", "qt", "s/desc", "c/desc"}, 1024, 0, "R", False)
            End If
        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub

    ''' <summary>
    ''' Works like the summary grid's print, with totals on the value columns under the nr.boleto
    ''' label.
    ''' </summary>
    Private Sub DvwBoletos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwBoletos.CellDoubleClick
        Try
            If e.ColumnIndex < 0 And e.RowIndex < 0 Then
                FDvwImpressao(Me, DvwBoletos, aBoletos, {"nr.boleto|TOTAL", "s/desc", "c/desc"}, 1024, 0, "R", False)
            End If
        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub

    Private Sub DvwBoletos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwBoletos.CellClick
        Try
            ' A click on a row header (column -1) loads that boleto's entries, and any other click
            ' hides the entries grid.
            If e.ColumnIndex < 0 And e.RowIndex >= 0 Then
                Dim wMatr As Integer = CInt(FInteiro(DvwBoletos.Item("matr", e.RowIndex).Value))
                Dim wNum As Integer = CInt(FInteiro(DvwBoletos.Item("nr.boleto", e.RowIndex).Value))
                aLancamentos(1) = String.Format(aLancamentos(0), vbCrLf, wMatr, wNum)
                FDvwFill(Me, DvwLancamentos, aLancamentos)
            Else
                DvwLancamentos.Visible = False
            End If
        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub

    Private Sub EnviarBtn_Click(sender As Object, e As EventArgs) Handles EnviarBtn.Click
        Dim wEnvio As String, wMatricula As Integer
        ' Keeps the same open-remitted conditions as the aResumo subquery but has no date filter,
        ' so every open boleto of the driver is sent, not only those in the searched range.
        Dim aFDBTC1() As String =
        {"select DbtDocumento from TB_DBT {0}" &
         "       left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento{0}" &
         "       where DbtTipo=2 and DbtSituacao=1 and DbtVrDebito>0 and DbtNumRemessa>0 and FtmMatricula={1}", "---"}
        Dim wTotalMotoristas As Integer, wConferidos As Integer, wComErro As Integer
        Try
            ' Only rows in SelectedRows count, and nothing is sent when none are selected.
            wTotalMotoristas = DvwResumo.SelectedRows.Count

            If wTotalMotoristas > 0 Then
                FFrmWait(Me)
                For Each wRow As DataGridViewRow In DvwResumo.SelectedRows
                    wEnvio = FTexto(DvwResumo.Item("envio", wRow.Index).Value, 0)
                    ' Rows already marked S are counted and skipped, so pressing the button again
                    ' retries only rows left blank or marked erro.
                    If wEnvio = "S" Then
                        wConferidos += 1
                    Else
                        wMatricula = CInt(FInteiro(DvwResumo.Item("matr", wRow.Index).Value))
                        aFDBTC1(1) = String.Format(aFDBTC1(0), vbCrLf, wMatricula)
                        wMatriculas = FSqlIntegerList(aFDBTC1(1), "DbtDocumento")
                        ' A driver with no matching documents is left unmarked and is not counted
                        ' as an error.
                        If wMatriculas <> "" Then
                            wWhereBoletos = $" and DbtDocumento in ({wMatriculas}){vbCrLf}"
                            wOrderByBoletos = "       order by [prefixo], [vencimento], [boleto]" & vbCrLf & "--enviando vários"
                            ' The whole document list for one driver goes in a single call. True
                            ' marks the row S, False marks it erro and adds to wComErro.
                            If FRMDBTC1.FSolicitarImpressao(wWhereBoletos, wOrderByBoletos, True, Date.MinValue) Then
                                DvwResumo.Item("envio", wRow.Index).Value = "S"
                            Else
                                DvwResumo.Item("envio", wRow.Index).Value = "erro"
                                wComErro += 1
                            End If
                        End If
                    End If
                    ' The status text is refreshed after each selected row, whether or not it was
                    ' sent.
                    FTxtTextoCor(StatusTxt, $"Motoristas {wConferidos}/{wTotalMotoristas}{If(wComErro = 0, "", "")}", Yellow, True)
                Next
                ' Called once after the loop, matching the FFrmWait call before it.
                FFrmDefault(Me, False)
            Else
                FMsg("Selecione os motoristas para envio no resumo à esquerda", MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception : FErro(ex, Me, "") : End Try
    End Sub

#End Region

    ''' <summary>
    ''' Counterpart of the FFrmLoadWLS call in Load.
    ''' </summary>
    Private Sub FRMDBTE1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub

End Class
