' Removes rides from an invoice and edits a single ride's fields, all driven by the rows of the
' DvwBoletos grid. The remove handler picks rows with FDvwSelectedRows or FDvwSelectRows and asks
' the user to confirm. It then sends one SQL batch per row and reloads the search to show the
' invoice again. The save handler validates fields with FValidarCampos and writes only the changed
' fields to TB_CRF, then copies the saved values back into the grid row. Both handlers rely on
' form-level state: wCrfRowIndex, the wCrf…Ant previous values and wFtrEmpresa, which the remove
' loop overwrites with each batch result.
Partial Public Class FRMFTRC1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rows are chosen either from the grid selection or from typed ride numbers. Each chosen row
    ''' is removed in its own transaction, so a failure partway through leaves the rows already
    ''' processed committed.
    ''' </summary>
    Private Sub RetirarDaFaturaBtn_Click(sender As Object, e As EventArgs) Handles RetirarDaFaturaBtn.Click
        Dim wFaturas As New List(Of Integer)
        Dim wFat As Integer
        Dim wW As Integer
        Dim wRetirado As Integer = 0
        Dim wSQL As String
        Dim wPrestador As Integer
        Dim wTipoQru As Integer
        Dim wQru As Integer
        Dim wPrefixo As Integer
        Dim wDeposito As Integer
        Dim wContrato As Integer
        Dim wFatura As Integer
        Dim wSituacao As Integer
        Dim wValorCli As Decimal
        Dim wValorCorrida As Decimal
        Dim wValorMot As Decimal
        Dim wValorDesc As Decimal
        Dim wChave As String
        Dim wOcorrencia As String

        ' Batch template: {0} is the line break and {1}..{12} are the row values. It finds the
        ' TB_CRF row matching every key plus situation and ride value. It subtracts the client
        ' discount and books the net under Empresa1 (prestador 1, prefix up to 999), Empresa2
        ' (prestador 1, larger prefix) or Conveniadas. For example, prestador 1, prefix 1200,
        ' value 100 and discount 10 takes 90 off FtrVrEmpresa2. It detaches the ride with
        ' situation 4 and logs to TB_OCR. It returns the company, or 0 when the ride is not found
        ' or the emptied invoice is deleted, or -1 after rollback.
        Const wSQL_FTR As String = "begin try{0}" &
            "    begin tran{0}" &
            "        declare @Prestador      int={1}{0}" &
            "                @TipoQru        tinyint={2}{0}" &
            "                @Qru            int={3}{0}" &
            "                @Prefixo        smallint={4}{0}" &
            "                @Contrato       int={5}{0}" &
            "                @Fatura         int={6}{0}" &
            "                @Situacao       tinyint={7}{0}" &
            "                @VrCorrida      numeric(9,2)={8}{0}" &
            "                @OcrChave       varchar(64)={9}{0}" &
            "                @OcrUsuario     varchar(50)={10}{0}" &
            "                @OcrOcorrencia  varchar(256)={11}{0}" &
            "                @ParaContrato   int={12}{0}" &
            "                @Encontrado     char(3)='NÃO',{0}" &
            "                @VrDescontoCli  numeric(12,2)=0,{0}" &
            "                @VrEmpresa1     numeric(9,2)=0,{0}" &
            "                @VrEmpresa2     numeric(9,2)=0,{0}" &
            "                @VrConveniadas  numeric(9,2)=0,{0}" &
            "                @FtrEmpresa     tinyint,{0}" &
            "                @FtrQtBoletos   int{0}{0}" &
            "        if @ParaContrato is null set @ParaContrato=@Contrato{0}{0}" &
            "        select @Encontrado='SIM', @VrDescontoCli=CrfVrDescontoCli from TB_CRF{0}" &
            "               where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and isnull(CrfPrefixo,0)=isnull(@Prefixo,0) and{0}" &
            "                     CrfContrato=@Contrato and CrfFatura=@Fatura and CrfSituacao=@Situacao and CrfVrCorrida=@VrCorrida{0}{0}" &
            "        if @Encontrado='SIM'{0}" &
            "            begin{0}" &
            "                set @VrCorrida-=isnull(@VrDescontoCli,0){0}" &
            "                if @Prestador=1{0}" &
            "                    if @Prefixo<=999{0}" &
            "                        set @VrEmpresa1=@VrCorrida{0}" &
            "                    else{0}" &
            "                        set @VrEmpresa2=@VrCorrida{0}" &
            "                else{0}" &
            "                    set @VrConveniadas=@VrCorrida{0}{0}" &
            "                select @FtrEmpresa=FtrEmpresa, @FtrQtBoletos=(FtrQtBoletos-1) from TB_FTR where FtrFatura=@Fatura and FtrContrato=@Contrato{0}{0}" &
            "                update TB_FTR set FtrQtBoletos-=1, FtrVrEmpresa1-=@VrEmpresa1, FtrVrEmpresa2-=@VrEmpresa2, FtrVrConveniadas-=@VrConveniadas, FtrVrCorridas-=@VrCorrida,{0}" &
            "                                  FtrVrLiquido-=@VrCorrida, FtrTributosOk=NULL, FtrDtHrAlt=SysDateTime() where FtrFatura=@Fatura and FtrContrato=@Contrato{0}" &
            "                update TB_DBT set DbtVrDebito-=@VrCorrida, DbtAlterado=1 where DbtEmpresa=@FtrEmpresa and DbtTipo=1 and DbtDocumento=@Fatura{0}" &
            "                update TB_CRF set CrfEmpresaFtr=NULL, CrfFatura=NULL, CrfContrato=@ParaContrato, CrfSituacao=4 where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfFatura=@Fatura{0}" &
            "                insert into TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values{0}" &
            "                                   ('TB_FTR', replace(@OcrChave, '[Empresa]', ltrim(str(@FtrEmpresa))), SysDateTime(),{0}" &
            "                                    @OcrUsuario, replace(@OcrOcorrencia, '[Empresa]', ltrim(str(@FtrEmpresa)))){0}{0}" &
            "                if @FtrQtBoletos=0{0}" &
            "                    begin{0}" &
            "                        delete from TB_FTR where FtrEmpresa=@FtrEmpresa and FtrFatura=@Fatura and FtrContrato=@Contrato{0}" &
            "                        delete from TB_DBT where DbtEmpresa=@FtrEmpresa and DbtTipo=1 and DbtDocumento=@Fatura{0}" &
            "                        delete from TB_DFT where DftEmpresa=@FtrEmpresa and DftFatura=@Fatura{0}" &
            "                        update TB_TTR set TtrExcluido=1 where TtrEmpresa=@FtrEmpresa and TtrTipo=1 and TtrDocumento=@Fatura{0}" &
            "                        select 0[empresa]{0}" &
            "                    end{0}" &
            "                else{0}" &
            "                    select @FtrEmpresa[empresa]{0}" &
            "            end{0}" &
            "        else{0}" &
            "            select 0[empresa]{0}{0}" &
            "        commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select -1[empresa]{0}" &
            "end catch{0}"

        Try
            Dim wZoom As String = ""


            ' Empty filter text means use whatever is selected in the grid. Otherwise the typed
            ' numbers are matched against the "qru ID" column when ModeloMB is set, or the "qru"
            ' column when it is not.
            If SelecionarBoletosTxt.Text = "" Then
                wFaturas = FDvwSelectedRows(DvwBoletos)
            Else
                wFaturas = FDvwSelectRows(DvwBoletos, FStringIntegerList(SelecionarBoletosTxt.Text), If(ModeloMB, "qru ID", "qru"))
                If wFaturas.Count = 0 Then
                    FMsg("Nenhuma corrida encontrada", MessageBoxIcon.Exclamation)
                    Return
                End If
            End If


            ' This total is used only in the confirmation text. Rows of 100 with a 10 client
            ' discount and 50 with none give 140.
            For wW = 0 To wFaturas.Count - 1
                wValorCli += Fdecimal(DvwBoletos.Item("valor", wFaturas(wW)).Value) - Fdecimal(DvwBoletos.Item("desc.CLI", wFaturas(wW)).Value)
            Next


            ' Choosing every row in the grid empties the invoice, so wIcon 2 means a full
            ' cancellation, which needs the PodeCancelarFatura permission.
            Dim wIcon As Integer = If(wFaturas.Count = DvwBoletos.RowCount, 2, 1)


            Dim wPlural As String = If(wFaturas.Count = 1, "", "s")


            Dim wQtFaturas As Integer = wFaturas.Count
            ' A transfer target is shown only when the combo is visible, an item other than the
            ' first is chosen, and it differs from wFtrContrato. Otherwise the text is empty and
            ' the prompt mentions no transfer.
            Dim wTransfCtr As String = If(ContratoCbx.Visible And ContratoCbx.SelectedIndex > 0 And Not wFtrContrato = FInteiro(ContratoCbx.SelectedItem), ContratoCbx.SelectedItem, "")

            If wIcon = 2 And Not PodeCancelarFatura Then
                FSemErrosAlertas("Você não tem permissão para cancelar faturas")
                Return
            End If


            If wTransfCtr = "" And wIcon = 1 Then wZoom = $"Retirar {wQtFaturas} corrida{wPlural} / {FdecimalMask(wValorCli)} da fatura?"
            If wTransfCtr = "" And wIcon = 2 Then wZoom = "CANCELAR esta fatura?"
            If wTransfCtr <> "" And wIcon = 1 Then wZoom = $"Retirar {wQtFaturas} corrida{wPlural} / {FdecimalMask(wValorCli)} da fatura transferindo-a{wPlural} para o contrato {wTransfCtr}?"
            If wTransfCtr <> "" And wIcon = 2 Then wZoom = $"CANCELAR esta fatura transferindo {wQtFaturas} corrida{wPlural} / {FdecimalMask(wValorCli)} para o contrato {wTransfCtr}?"

            ' The default button is No, so pressing Enter aborts.
            If MessageBox.Show(wZoom, wpProjeto, MessageBoxButtons.YesNo, If(wIcon = 1, MessageBoxIcon.Exclamation, MessageBoxIcon.Error), MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Return
            End If

            FFrmWait(Me)

            ' The target contract is passed as Val of the combo item, or 0 when the combo is
            ' hidden. The batch replaces a null target with the ride's current contract.
            For wFat = 0 To wFaturas.Count - 1
                FTxtTextoCor(StatusTxt, $"retirando boleto {wFat + 1}/{wFaturas.Count}", Color.Yellow, True)

                wPrestador = FInteiro(DvwBoletos.Item("prestador", wFaturas(wFat)).Value)
                wTipoQru = FInteiro(DvwBoletos.Item("tipo qru", wFaturas(wFat)).Value)
                wQru = FInteiro(DvwBoletos.Item("qru", wFaturas(wFat)).Value)
                wPrefixo = FInteiro(DvwBoletos.Item("prefixo", wFaturas(wFat)).Value)
                wDeposito = FInteiro(DvwBoletos.Item("depósito", wFaturas(wFat)).Value)
                wContrato = FInteiro(DvwBoletos.Item("contrato", wFaturas(wFat)).Value)
                wFatura = FInteiro(DvwBoletos.Item("fatura", wFaturas(wFat)).Value)
                wSituacao = FInteiro(DvwBoletos.Item("situação", wFaturas(wFat)).Value)
                wValorCorrida = Fdecimal(DvwBoletos.Item("valor", wFaturas(wFat)).Value)
                wValorMot = Fdecimal(DvwBoletos.Item("desc.MOT", wFaturas(wFat)).Value)
                wValorDesc = Fdecimal(DvwBoletos.Item("desc.CLI", wFaturas(wFat)).Value)

                ' The invoice and contract numbers are zero-padded to six digits, so invoice 123
                ' becomes 000123. The SQL replaces [Empresa] with the invoice's company once it
                ' has been read.
                wChave = $"[Empresa]|{(wFatura.ToString.PadLeft(6, "0"c))}|{wContrato.ToString.PadLeft(6, "0"c)}|{wPrestador}|{wTipoQru}|{wQru} (corrida)"
                wOcorrencia = $"Empresa [Empresa] / Fatura {wFatura} / Contrato {wContrato} / Corrida {wPrestador},{wTipoQru},{wQru} R$ {Format(wValorCorrida, "###,###,##0.00")} retirada da fatura"

                wSQL = String.Format(wSQL_FTR, vbCrLf, FSqlNumeric(wPrestador), FSqlNumeric(wTipoQru), FSqlNumeric(wQru), FSqlNumeric(wPrefixo), FSqlNumeric(wContrato), FSqlNumeric(wFatura), FSqlNumeric(wSituacao), FSqlNumeric(wValorCorrida), FSqlStr(wChave, True), FSqlStr(wpLogin, True), FSqlStr(wOcorrencia, True), FSqlNumeric(If(ContratoCbx.Visible, Val(ContratoCbx.SelectedItem), 0)))
                ' wFtrEmpresa is form-level, so after the loop it holds only the last row's
                ' result.
                wFtrEmpresa = FInteiro(FSqlExecuteScalar(wSQL))

                ' A result of 0 counts as neither a removal nor an error. That covers both a ride
                ' that was not found and an invoice deleted because its last ride left.
                If wFtrEmpresa > 0 Then wRetirado += 1
                If wFtrEmpresa < 0 Then FSemErrosAlertas($"Não foi possível retirar a corrida {wQru} de R$ {Format(wValorCorrida, "###,###,##0.00")}")
            Next

            ' Taxes are rechecked only when the last batch left an invoice behind. A deleted
            ' invoice (0) or an error (-1) skips this step.
            If wRetirado > 0 And wFtrEmpresa > 0 Then
                FTR.FFtrVerificarTributos(wFtrEmpresa, wFatura, wpLogin)
            End If

            FFrmDefault(Me)

            ' The last batch result is used as the company index, so the search reloads the same
            ' invoice number under that company.
            EmpresaCbx.SelectedIndex = wFtrEmpresa
            PesquisarPorCbx.SelectedIndex = 1
            ContratoFaturaTxt.Text = wFatura
            Pesquisar()


        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub


    ''' <summary>
    ''' Returns distinct row indexes in ascending order, or an empty list for an empty grid.
    ''' Whole-row selection is used when present. Otherwise the rows of the selected cells are
    ''' collected, skipping repeats because several cells can share a row.
    ''' </summary>
    Public Function FDvwSelectedRows(ByRef Dvw As DataGridView) As List(Of Integer)
        Dim lRows As New List(Of Integer)
        Dim wCel As DataGridViewCell

        If Dvw.RowCount = 0 Then Return lRows

        If Dvw.SelectedRows.Count = 0 Then
            For Each wCel In Dvw.SelectedCells
                If lRows.Contains(wCel.RowIndex) = False Then lRows.Add(wCel.RowIndex)
            Next
        Else
            For Each wRow As DataGridViewRow In Dvw.SelectedRows
                lRows.Add(wRow.Index)
            Next
        End If
        lRows.Sort()
        Return lRows
    End Function


    ''' <summary>
    ''' Scans every grid row in order and keeps those whose column value, read as an integer,
    ''' appears in lLong. The result is ascending, and repeated numbers in lLong add no extra rows.
    ''' </summary>
    Public Function FDvwSelectRows(ByRef Dvw As DataGridView, lLong As List(Of Long), Coluna As String) As List(Of Integer)
        Dim wW As Integer
        Dim lRows As New List(Of Integer)

        For wW = 0 To Dvw.RowCount - 1
            If lLong.Contains(FInteiro(Dvw.Item(Coluna, wW).Value)) Then
                lRows.Add(wW)
            End If

        Next
        Return lRows
    End Function


    ''' <summary>
    ''' Saves edits to the ride at wCrfRowIndex by comparing each field with the value kept when the
    ''' ride was loaded.
    ''' </summary>
    Private Sub GravarBtn_Click_1(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            Dim wSQL As String = ""
            Dim wPrestador As Integer
            Dim wTipoQru As Short
            Dim wQru As Integer
            Dim wFatura As Integer


            ' Validation failures stop the save before any SQL is built.
            FValidarCampos(lObjCampos, wAlertas, wErros)
            If Not FSemErrosAlertas(wErros, wAlertas) Then Return

            ' Only changed fields are added to the SET list, so an unchanged form produces no
            ' statement at all.
            If Not CrfVoucherTxt.Text = wCrfVoucherAnt Then wSQL += " CrfVoucher=" & FSqlNumeric(CrfVoucherTxt.Text)
            If Not CrfDataTxt.Text = wCrfDataAnt Then wSQL += " CrfData=" & FSqlDtHr(CrfDataTxt.Text)
            ' The stored start and end times are right-padded to five characters before comparing.
            ' A shorter stored value therefore still matches the padded text in the box and counts
            ' as unchanged.
            If Not CrfInicioTxt.Text = wCrfInicioAnt.PadRight(5, " "c) Then wSQL += " CrfInicio=" & FSqlStr(CrfInicioTxt.Text, True)
            If Not CrfTerminoTxt.Text = wCrfTerminoAnt.PadRight(5, " "c) Then wSQL += " CrfTermino=" & FSqlStr(CrfTerminoTxt.Text, True)
            If Not CrfKmTotalTxt.Text = wCrfKmTotalAnt Then wSQL += " CrfKmTotal=" & FSqlNumeric(CrfKmTotalTxt.Text)
            If Not CrfMatriculaTxt.Text = wCrfMatriculaAnt Then wSQL += " CrfMatricula=" & FSqlStr(CrfMatriculaTxt.Text, True)
            If Not CrfCcTxt.Text = wCrfCcAnt Then wSQL += " CrfCc=" & FSqlStr(CrfCcTxt.Text, True)
            If Not CrfUsuarioTxt.Text = wCrfUsuarioAnt Then wSQL += " CrfUsuario=" & FSqlStr(CrfUsuarioTxt.Text, True)
            If Not CrfOrigemTxt.Text = wCrfOrigemAnt Then wSQL += " CrfOrigem=" & FSqlStr(CrfOrigemTxt.Text, True)
            If Not CrfDestinoTxt.Text = wCrfDestinoAnt Then wSQL += " CrfDestino=" & FSqlStr(CrfDestinoTxt.Text, True)
            If Not CrfExtra1Txt.Text = wCrfExtra1Ant Then wSQL += " CrfExtra1=" & FSqlStr(CrfExtra1Txt.Text, True)
            If Not CrfExtra2Txt.Text = wCrfExtra2Ant Then wSQL += " CrfExtra2=" & FSqlStr(CrfExtra2Txt.Text, True)

            ' With nothing changed, the handler just moves to the "cc" cell of the next row,
            ' unless the current row is the last one.
            If wSQL = "" Then
                If wCrfRowIndex < DvwBoletos.Rows.Count - 1 Then DvwBoletos.CurrentCell = DvwBoletos.Item("cc", wCrfRowIndex + 1)
                Return
            End If

            wPrestador = FInteiro(DvwBoletos.Item("prestador", wCrfRowIndex).Value)
            wTipoQru = FInteiro(DvwBoletos.Item("tipo qru", wCrfRowIndex).Value)
            wQru = FInteiro(DvwBoletos.Item("qru", wCrfRowIndex).Value)
            wFatura = FInteiro(DvwBoletos.Item("fatura", wCrfRowIndex).Value)

            ' Drops the last character of the accumulated SET list before it is placed in the
            ' statement.
            wSQL = wSQL.Substring(0, wSQL.Length - 1)

            ' The row is located by prestador, QRU type, QRU and invoice. The trailing select
            ' returns empty text when a row was updated, or a message when none matched.
            wUpdate = $"update TB_CRF set {wSQL} where CrfPrestador={wPrestador} and CrfTipoQru={wTipoQru} and CrfQru={wQru} and CrfFatura={wFatura}{vbCrLf}" &
                      "select case when @@RowCount>0 then '' else 'Não foi possível gravar as informações' end"

            ' The grid is updated only when FSemErrosAlertas accepts the returned status.
            wStatus = FTexto(FSqlExecuteScalar(wUpdate))
            If Not FSemErrosAlertas(wStatus) Then Return

            ' Empty voucher and km boxes become DBNull, and anything else is stored with CInt.
            ' Empty start and end times also become DBNull, while the text fields are copied as
            ' they are.
            DvwBoletos.Item("voucher/boleto", wCrfRowIndex).Value = If(CrfVoucherTxt.Text = "", DBNull.Value, CInt(CrfVoucherTxt.Text))
            DvwBoletos.Item("data", wCrfRowIndex).Value = CrfDataTxt.Text
            DvwBoletos.Item("início", wCrfRowIndex).Value = If(Not CrfInicioTxt.Text = "", CrfInicioTxt.Text, DBNull.Value)
            DvwBoletos.Item("término", wCrfRowIndex).Value = If(Not CrfTerminoTxt.Text = "", CrfTerminoTxt.Text, DBNull.Value)
            DvwBoletos.Item("km", wCrfRowIndex).Value = If(CrfKmTotalTxt.Text = "", DBNull.Value, CInt(CrfKmTotalTxt.Text))
            DvwBoletos.Item("matrícula", wCrfRowIndex).Value = CrfMatriculaTxt.Text
            DvwBoletos.Item("cc", wCrfRowIndex).Value = CrfCcTxt.Text
            DvwBoletos.Item("usuário", wCrfRowIndex).Value = CrfUsuarioTxt.Text
            DvwBoletos.Item("origem", wCrfRowIndex).Value = CrfOrigemTxt.Text
            DvwBoletos.Item("destino", wCrfRowIndex).Value = CrfDestinoTxt.Text
            DvwBoletos.Item("extra1", wCrfRowIndex).Value = CrfExtra1Txt.Text
            DvwBoletos.Item("extra2", wCrfRowIndex).Value = CrfExtra2Txt.Text

        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub


    ''' <summary>
    ''' Both output strings are cleared first, then filled field by field. Each error message ends
    ''' with a literal {0} placeholder.
    ''' </summary>
    Public Sub FValidarCampos(ByRef lObjCampos As List(Of Object), ByRef wAlertas As String, ByRef wErros As String)
        wAlertas = ""
        wErros = ""

        For Each wObj As Object In lObjCampos
            Try
                If TypeOf wObj Is ComboBox Then
                    ' A combo still on its first item counts as not chosen. The message uses the
                    ' control's name with "Cbx" removed.
                    If CType(wObj, ComboBox).SelectedIndex = 0 Then wErros += "Selecione " & wObj.Name.ToString.Replace("Cbx", "") & "{0}"
                End If

                If TypeOf wObj Is TextBox Then
                    ' STxtLostFocus runs before the check so that the Tag reflects the current
                    ' text. A text box passes only if its Tag contains "|OK".
                    STxtLostFocus(wObj)
                    If Not CType(wObj, TextBox).Tag.ToString.Contains("|OK") Then wErros += wObj.Name.ToString.Replace("Txt", "") & " incorreto(a){0}"
                End If
            Catch ex As Exception
                ' An exception on one control, such as a missing Tag, is reported and the loop
                ' moves on to the next control.
                FErro(ex, Me)
            End Try
        Next
    End Sub
End Class
