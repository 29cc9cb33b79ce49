' Drives the voucher summary tab of a deposit form. A double-click on the summary grid does one of
' three things: it loads cc, matrícula and usuário into edit boxes, writes one edited field back
' to TB_CRF, or opens the deposit that holds the voucher. The buttons build a check list for
' FRMDPTI2, move selected vouchers between situations 3 and 4, and generate an invoice through one
' SQL batch that counts, stamps and totals vouchers and then inserts TB_FTR and TB_DBT rows. The
' handlers share class fields set outside these methods, such as wWhere, wFaturarContrato,
' wCldEmpresa, wUpdate and wInsert. The buttons first require HorarioEVersaoCorretos, and a click
' on another tab only switches to tab 1.
Imports System.Data.SqlClient

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the action from the clicked cell: a row header loads the text boxes, a
    ''' cc/matrícula/usuário cell saves its box, and any other cell opens the voucher's deposit.
    ''' </summary>
    Private Sub DvwResumoBoletos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumoBoletos.CellDoubleClick
        ' Clears the edit keys first, so a click that does not open a deposit leaves no earlier
        ' voucher marked for editing.
        wEditarDeposito = -1
        wEditarPrestador = -1
        wEditarTipoQru = -1
        wEditarQru = -1
        ' The arrays on the next lines are matched to this list by position, so their order must
        ' stay the same; only usuário is passed through FAjustarNome, and the others are trimmed.
        Const wCampos As String = "cc;matrícula;usuário"
        Dim wTxtBox() As TextBox = {AlterarCcTxt, AlterarMatriculaTxt, AlterarUsuarioTxt}
        Dim wCampoCrf() As String = {"CrfCc", "CrfMatricula", "CrfUsuario"}
        Dim wAjustarNome() As Boolean = {False, False, True}
        Try
            ' A row header click (ColumnIndex -1) only copies the three editable values into their
            ' boxes, ready to be changed and saved by a later double-click on the cell.
            If e.RowIndex >= 0 And e.ColumnIndex = -1 Then
                AlterarCcTxt.Text = DvwResumoBoletos.Item("cc", e.RowIndex).Value.ToString
                AlterarMatriculaTxt.Text = DvwResumoBoletos.Item("matrícula", e.RowIndex).Value.ToString
                AlterarUsuarioTxt.Text = DvwResumoBoletos.Item("usuário", e.RowIndex).Value.ToString
                Exit Sub
            End If
            If e.RowIndex >= 0 Then
                If e.ColumnIndex >= 0 Then
                    ' The column name is lowercased and looked up in the list, so a double-click
                    ' on "Matrícula" gives index 1, which selects AlterarMatriculaTxt and column
                    ' CrfMatricula.
                    Dim wIndex As Integer = Array.IndexOf(wCampos.Split(";"), DvwResumoBoletos.Columns(e.ColumnIndex).Name.ToLower)
                    If wIndex >= 0 Then AlterarInformacaoVoucher(e.RowIndex, wCampos.Split(";")(wIndex), wTxtBox(wIndex), wCampoCrf(wIndex), wAjustarNome(wIndex))
                    ' Stops after saving, so an editable cell never falls through to opening the
                    ' deposit.
                    If wIndex >= 0 Then Exit Sub
                End If
                ' Only a depósito value that converts to a positive integer opens the deposit;
                ' otherwise the user is told the voucher is not deposited yet.
                If Funções.FInteiro(DvwResumoBoletos.Item("depósito", e.RowIndex).Value) > 0 Then
                    EditandoBoletoResumo = True
                    wEditarDeposito = Funções.FInteiro(DvwResumoBoletos.Item("depósito", e.RowIndex).Value)
                    wEditarPrestador = Funções.FInteiro(DvwResumoBoletos.Item("prestador", e.RowIndex).Value)
                    wEditarTipoQru = Funções.FInteiro(DvwResumoBoletos.Item("tipo qru", e.RowIndex).Value)
                    wEditarQru = Funções.FInteiro(DvwResumoBoletos.Item("qru", e.RowIndex).Value)
                    DepositoTxt.Text = wEditarDeposito
                    FTxtReadOnly(DepositoTxt, True, False, True, True, True)
                    ' PesquisarDpt loads the deposit into DvwBoletos; if it comes back empty, the
                    ' voucher has left this deposit since the summary was built.
                    PesquisarDpt(True)
                    If DvwBoletos.RowCount > 0 Then
                        DvwBoletos.Visible = False
                        EditarBoleto(0, 0, True)
                    Else
                        FSemErrosAlertas("Este voucher não está mais neste depósito", "")
                    End If
                Else
                    FSemErrosAlertas("Voucher ainda não depositado", "")
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when the grid cell and the text box differ. It normalizes the text, updates the
    ''' single TB_CRF column named by wCampoCrf for the voucher keyed by prestador, tipo qru and
    ''' qru, then writes the normalized text back into the cell, so a repeated double-click finds no
    ''' difference.
    ''' </summary>
    Private Sub AlterarInformacaoVoucher(RowIndex As Integer, wCampoDvw As String, ByRef wCampoTxt As TextBox, wCampoCrf As String, wAjustarNome As Boolean)
        Const wUpdateBase As String = "update TB_CRF set {0}={1} where CrfPrestador={2} and CrfTipoQru={3} and CrfQru={4}"
        Try
            ' The check uses the raw box text before normalization, so text that differs only in
            ' what trimming removes still runs an update.
            If DvwResumoBoletos.Item(wCampoDvw, RowIndex).Value.ToString <> wCampoTxt.Text Then
                Dim wPrestador As Integer = Funções.FInteiro(DvwResumoBoletos.Item("prestador", RowIndex).Value)
                Dim wTipoQru As Integer = Funções.FInteiro(DvwResumoBoletos.Item("tipo qru", RowIndex).Value)
                Dim wQru As Long = Funções.FInteiro(DvwResumoBoletos.Item("qru", RowIndex).Value)
                wCampoTxt.Text = If(wAjustarNome, Funções.FAjustarNome(wCampoTxt.Text, True), Funções.FTrim(wCampoTxt.Text, 0))
                ' wCampoCrf becomes the column name, for example "update TB_CRF set CrfCc=<quoted
                ' text> where CrfPrestador=…"; the caller passes it only from its fixed array.
                wUpdate = String.Format(wUpdateBase, wCampoCrf, FSqlStr(wCampoTxt.Text, True, ""), Funções.FSqlNumeric(wPrestador, "", True), Funções.FSqlNumeric(wTipoQru, "", True), Funções.FSqlNumeric(wQru, "", True))
                ' The statement is an update, so the scalar result is ignored.
                FSqlExecuteScalar(wUpdate)
                DvwResumoBoletos.Item(wCampoDvw, RowIndex).Value = wCampoTxt.Text
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one line per summary row: the value padded to 7 digits, a space, then the two
    ''' characters at positions 10-11 of the identifier padded to 12 digits.
    ''' </summary>
    Private Sub ConferenciaBtn_Click(sender As Object, e As EventArgs) Handles ConferenciaBtn.Click
        Dim wValor As String
        Dim wPrestador As Integer
        Dim wVoucherReal As Long
        Dim wVoucherCupom As Long
        Dim wLinha As String
        ' When this setting is on, the identifier is always the qru column; otherwise it is
        ' voucher/boleto, falling back to voucher and then to qru when these are 0.
        Dim wConsiderarApenasQru As Boolean = Funções.FBoolean(FOcrSelect("FRMDPTI1-Considerar somente QRU na conferência"))
        If HorarioEVersaoCorretos(JalviRenSql.Connection) Then
            If DepositoTbc.SelectedIndex = 1 Then
                ' An empty summary produces no file and no form.
                If DvwResumoBoletos.RowCount = 0 Then Exit Sub
                With FRMDPTI2
                    .aConferirTxt.Text = ""
                    For iRowIndex As Integer = 0 To DvwResumoBoletos.RowCount - 1
                        wValor = Funções.FTexto(DvwResumoBoletos.Item("valor", iRowIndex).Value, 0).PadLeft(7, "0"c)
                        ' wPrestador is read here from the qru column.
                        wPrestador = Funções.FInteiro(DvwResumoBoletos.Item("qru", iRowIndex).Value)
                        wVoucherReal = Funções.FInteiro(DvwResumoBoletos.Item("voucher", iRowIndex).Value)
                        wVoucherCupom = Funções.FInteiro(DvwResumoBoletos.Item("voucher/boleto", iRowIndex).Value)
                        ' Example: valor 1250 and voucher 345678 give "0001250", then
                        ' "000000345678", then Substring(10, 2) = "78", so the line is "0001250
                        ' 78".
                        wLinha = $"{wValor} {(If(wConsiderarApenasQru, wPrestador, If(wVoucherCupom = 0, If(wVoucherReal = 0, wPrestador, wVoucherReal), wVoucherCupom)).ToString.PadLeft(12, "0"c)).Substring(10, 2)}{vbCrLf}"
                        .aConferirTxt.Text &= wLinha
                    Next
                    ' The file name takes the contrato of the first row; the name is set before
                    ' Show so FRMDPTI2 has it when it opens.
                    .wArquivo = $"{wpPastaDocumentos}\Conferencia.{DvwResumoBoletos.Item("contrato", 0).Value}.txt"
                    .Show()
                End With
            Else
                ' From any other tab the click only brings tab 1 forward, and the user must click
                ' again.
                DepositoTbc.SelectedIndex = 1
            End If
        End If
    End Sub

    Private Sub FaturarBoletoBtn_Click(sender As Object, e As EventArgs) Handles FaturarBoletoBtn.Click
        If HorarioEVersaoCorretos(JalviRenSql.Connection) Then
            If DepositoTbc.SelectedIndex = 1 Then
                ' Moves the selected vouchers from situation 4 to 3; the handler below does the
                ' reverse.
                AlterarSituacaoBoleto(4, 3)
            Else
                DepositoTbc.SelectedIndex = 1
            End If
        End If
    End Sub

    Private Sub NaoFaturarBoletoBtn_Click(sender As Object, e As EventArgs) Handles NaoFaturarBoletoBtn.Click
        If HorarioEVersaoCorretos(JalviRenSql.Connection) Then
            If DepositoTbc.SelectedIndex = 1 Then
                AlterarSituacaoBoleto(3, 4)
            Else
                DepositoTbc.SelectedIndex = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' For each selected row whose grid sit equals DaSituacao, updates that TB_CRF row and copies
    ''' ParaSituacao into the grid. Rows in any other situation are skipped, and the status shows
    ''' whether anything changed.
    ''' </summary>
    Private Sub AlterarSituacaoBoleto(DaSituacao As Short, ParaSituacao As Short)
        Dim wAlterou As Boolean = False
        ' {0} is the trailing line break. The CrfSituacao={5} test means the update only touches a
        ' row that the database still holds in DaSituacao.
        Const wUpdateBase As String = "update TB_CRF set CrfSituacao={1} where CrfPrestador={2} and CrfTipoQru={3} and CrfQru={4} and CrfSituacao={5}{0}"
        Try
            For Each wDvwRow As DataGridViewRow In DvwResumoBoletos.SelectedRows
                ' The status is set inside the loop, so with no selected rows it jumps straight to
                ' "Nenhum voucher alterado".
                FTxtTextoCor(StatusTxt, "Processando. Aguarde...", Color.Yellow, True)
                Dim wPrestador As Integer = Funções.FInteiro(DvwResumoBoletos.Item("prestador", wDvwRow.Index).Value)
                Dim wTipoQru As Short = Funções.FInteiro(DvwResumoBoletos.Item("tipo qru", wDvwRow.Index).Value)
                Dim wQru As Integer = Funções.FInteiro(DvwResumoBoletos.Item("qru", wDvwRow.Index).Value)
                Dim wSituacao As Short = Funções.FInteiro(DvwResumoBoletos.Item("sit", wDvwRow.Index).Value)
                Dim wOperador As String = FSqlStr(wpLogin, True, "")
                If wSituacao = DaSituacao Then
                    wUpdate = String.Format(wUpdateBase, vbCrLf, ParaSituacao, wPrestador, wTipoQru, wQru, DaSituacao)
                    ' Runs on JalviRenSql.Connection directly, so that connection must already be
                    ' open.
                    Using wComando As SqlCommand = New SqlCommand(wUpdate, JalviRenSql.Connection)
                        wComando.ExecuteNonQuery()
                    End Using
                    DvwResumoBoletos.Item("sit", wDvwRow.Index).Value = ParaSituacao
                    wAlterou = True
                End If
            Next
            If wAlterou = True Then
                FTxtTextoCor(StatusTxt, "Alteração concluída", Color.LightGreen, True)
                ' After a change, the summary is rebuilt for the current contract row
                ' iRowIndexContrato.
                ExibirResumoPorCc(iRowIndexContrato)
            Else
                FTxtTextoCor(StatusTxt, "Nenhum voucher alterado", Color.Tomato, True)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the inputs, builds a voucher filter from either the selected rows or the checked CC
    ''' rows, totals the amounts for confirmation, and runs the batch. It then treats any returned
    ''' number above zero as the new invoice.
    ''' </summary>
    Private Sub GerarFaturaBtn_Click(sender As Object, e As EventArgs) Handles GerarFaturaBtn.Click
        ' The {10} filter is used twice, for the count and for the update, so the stamped vouchers
        ' are the same set that was counted. With no match the batch writes nothing and returns
        ' -1. Any error rolls back the whole transaction and also returns -1. When @Fatura is not
        ' positive, the next number comes from JALVIREN_PROXIMO_CODIGO_SELECT. The declares for {4}
        ' to {9} have no literal comma because the Fsql helpers append the "," passed as their
        ' last argument. FtrVrLiquido and the receivable both take @VrCorridas.
        Dim wInsertBase As String = "begin try{0}" &
        "    begin tran{0}" &
        "        declare @Empresa       tinyint={1},{0}" &
        "                @Contrato      int={2},{0}" &
        "                @Cc            varchar(25)={3},{0}" &
        "                @DataDe        datetime={4}{0}" &
        "                @DataAte       datetime={5}{0}" &
        "                @QtBoletos     int,{0}" &
        "                @VrCorridas    numeric(12,2),{0}" &
        "                @VrEmpresa1    numeric(12,2),{0}" &
        "                @VrEmpresa2    numeric(12,2),{0}" &
        "                @VrConveniadas numeric(12,2),{0}" &
        "                @Vencimento    date={6}{0}" &
        "                @UsuarioFat    varchar(50)={7}{0}" &
        "                @Previa        bit={8}{0}" &
        "                @Fatura        int={9}{0}" &
        "                @VrDesconto    numeric(12,2),{0}" &
        "                @PcAdm         numeric(4,2),{0}" &
        "                @PcDesc        numeric(4,2),{0}" &
        "                @PcCom         numeric(4,2),{0}" &
        "                @PcDescVcto    numeric(4,2),{0}" &
        "                @Tributos      tinyint,{0}" &
        "                @PcConveniadas numeric(5,2),{0}" &
        "                @PcMulta       numeric(5,2),{0}" &
        "                @PcMora        numeric(5,2),{0}" &
        "                @TarifaEnvio   numeric(11,2),{0}" &
        "                @ContaCredito  int,{0}" &
        "                @TarifaBoleto  numeric(11,2),{0}" &
        "                @TextoNf       varchar(max){0}{0}" &
        "        select  @QtBoletos=count(1) from TB_CRF{0}" &
        "                where {10}{0}" &
        "        if @QtBoletos>0{0}" &
        "            begin{0}" &
        "                select @VrDesconto=CldVrDesconto, @PcAdm=CldPcAdm, @PcDesc=CldPcDesc, @PcCom=CldPcCom, @PcDescVcto=CldPCDescVcto, @Tributos=CldTributos, @PcConveniadas=CldPcConveniadas,{0}" &
        "                       @PcMulta=CldPcMulta, @PcMora=CldPcMora, @TarifaEnvio=CldTarifaEnvio, @ContaCredito=CldContaCredito, @TarifaBoleto=CldTarifaBoleto, @TextoNf=CldTextoNf from TB_CLD{0}" &
        "                       where CldContrato=@Contrato{0}{0}" &
        "                if isnull(@Fatura,0)<=0 exec @Fatura=JALVIREN_PROXIMO_CODIGO_SELECT @NomeTabela='TB_FTR'{0}" &
        "                update TB_CRF set CrfEmpresaFtr=@Empresa, CrfFatura=@Fatura, CrfSituacao=5{0}" &
        "                       where {10}{0}" &
        "                set @VrCorridas    = (select sum(CrfVrCorrida-isnull(CrfVrDescontoCli,0.00)) from TB_CRF where CrfEmpresaFtr=@Empresa and CrfFatura=@Fatura){0}" &
        "                set @VrEmpresa1    = (select sum(CrfVrCorrida-isnull(CrfVrDescontoCli,0.00)) from TB_CRF where CrfEmpresaFtr=@Empresa and CrfFatura=@Fatura and CrfPrestador=1 and CrfPrefixo<=999){0}" &
        "                set @VrEmpresa2    = (select sum(CrfVrCorrida-isnull(CrfVrDescontoCli,0.00)) from TB_CRF where CrfEmpresaFtr=@Empresa and CrfFatura=@Fatura and CrfPrestador=1 and CrfPrefixo>=1000){0}" &
        "                set @VrConveniadas = (select sum(CrfVrCorrida-isnull(CrfVrDescontoCli,0.00)) from TB_CRF where CrfEmpresaFtr=@Empresa and CrfFatura=@Fatura and CrfPrestador>1){0}" &
        "                insert into TB_FTR{0}" &
        "                    (FtrEmpresa, FtrFatura, FtrContrato, FtrCc, FtrQtBoletos, FtrVrCorridas, FtrVrEmpresa1, FtrVrEmpresa2, FtrVrConveniadas, FtrVrLiquido, FtrSituacao,{0}" &
        "                     FtrFaturamento, FtrVencimento, FtrDtHrAlt, FtrUsuarioFat, FtrUsuarioAlt, FtrPrevia, FtrVrDesconto, FtrPcAdm, FtrPcDesc, FtrPcCom, FtrPcDescVcto,{0}" &
        "                     FtrTributos, FtrPcConveniadas, FtrPcMulta, FtrPcMora, FtrTarifaEnvio, FtrContaCredito, FtrTarifaBoleto, FtrTextoNf, FtrFaturamentoDe, FtrFaturamentoAte) values{0}" &
        "                    (@Empresa, @Fatura, @Contrato, @Cc, @QtBoletos, @VrCorridas, @VrEmpresa1, @VrEmpresa2, @VrConveniadas, @VrCorridas, 1,{0}" &
        "                     SysDateTime(), @Vencimento, SysDateTime(), @UsuarioFat, @UsuarioFat, @Previa, @VrDesconto, @PcAdm, @PcDesc, @PcCom, @PcDescVcto,{0}" &
        "                     @Tributos, @PcConveniadas, @PcMulta, @PcMora, @TarifaEnvio, @ContaCredito, @TarifaBoleto, @TextoNf, @DataDe, @DataAte){0}{0}" &
        "                insert into TB_DBT{0}" &
        "                    (DbtEmpresa, DbtTipo, DbtConta, DbtDocumento, DbtParcela, DbtParcelas, DbtVencimento,{0}" &
        "                     DbtVrDebito, DbtSituacao, DbtDtHrAlt, DbtUsuarioAlt) values{0}" &
        "                    (@Empresa, 1, 1, @Fatura, 0, 0, @Vencimento, @VrCorridas, 1, SysDateTime(), @UsuarioFat){0}{0}" &
        "                select @Fatura{0}" &
        "            end{0}" &
        "        else{0}" &
        "            select -1{0}" &
        "        commit tran{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "    rollback tran{0}" &
        "    select -1{0}" &
        "end catch{0}"
        ' These client-side totals drive only the checks and the confirmation text; the batch
        ' recomputes the stored amounts from TB_CRF.
        Dim wQtBoletos As Integer = 0
        Dim wVrBruto As Decimal = 0
        Dim wVrDescontoMotorista As Decimal = 0
        Dim wVrDescontoCliente As Decimal = 0
        Dim wVrTarifas As Decimal = 0
        Dim wVrLiquido As Decimal = 0
        Dim wMsgConfirmar As String
        Dim wContasIncompletas As Boolean = False
        Dim wContasIncompletasCc As String = ""
        Dim wFatura As String
        Dim wFaturaNumero As Integer = 0
        Dim bFaturaCld As CLD
        Dim bFaturaDmc As DMC
        Dim wPrestador As Integer
        Dim wTipoQru As Byte
        Dim wQru As Long
        Dim wQramAux As String
        Dim wWhereCc As Integer
        Dim dDistinctQram As New List(Of String)
        Dim dQtItensPorQram As New List(Of Integer)
        Dim dWherePorQram As New List(Of String)
        Dim wQtItensPorQram As Integer
        Dim wTarifas As Decimal
        Dim wWhereBase As String
        Try
            ' Several selected rows are accepted only with the "selected only" option. With the
            ' option off, a single selected row still falls to CC mode.
            If DvwResumoBoletos.SelectedRows.Count > 1 And Not FaturarApenasOsBoletosSelecionadosChk.Checked Then FMsg("Você selecionou mais de uma corrida mas não indicou que é para gerar fatura apenas com as corridas selecionadas", MessageBoxIcon.Exclamation) : Exit Sub
            If Not HorarioEVersaoCorretos(JalviRenSql.Connection) Then Exit Sub
            If FaturarApenasOsBoletosSelecionadosChk.Checked And DvwResumoBoletos.SelectedRows.Count = 0 Then FMsg("Selecione ao menos um boleto", MessageBoxIcon.Exclamation) : Exit Sub
            ' A due date before today is allowed only for Publico.Master, with a warning; anyone
            ' else is stopped.
            If DbtVencimentoPkr.Value < Today.Date Then
                If Publico.Master Then
                    FMsg("Gerando fatura vencida", MessageBoxIcon.Exclamation)
                Else
                    FSemErrosAlertas("Vencimento mínimo HOJE", "") : Exit Sub
                End If
            End If
            ' Today plus 90 days is accepted, and today plus 91 is rejected.
            If DbtVencimentoPkr.Value > Today.Date.AddDays(90) Then FSemErrosAlertas("Vencimento máximo 90 dias", "") : Exit Sub
            If Not DepositoTbc.SelectedIndex = 1 Then DepositoTbc.SelectedIndex = 1 : Exit Sub
            bFaturaCld = New CLD(CInt(wFaturarContrato))
            ' A contract whose Tributos is 0 is treated as incomplete and cannot be invoiced.
            If bFaturaCld.Tributos = 0 Then FMsg($"O contrato {wFaturarContrato} está com o cadastro incompleto", MessageBoxIcon.Exclamation) : Exit Sub
            If IndicarNumeroDaFaturaASerGeradaChk.Checked Then
                wFatura = ""
                ' Repeats until a positive number is entered; an empty answer cancels, and text
                ' that fails to parse leaves 0, so the prompt shows again with the typed text.
                Do
                    wFatura = InputBox("Número da fatura:", wpProjeto, wFatura)
                    If wFatura = "" Then Exit Sub
                    UInteger.TryParse(wFatura, wFaturaNumero)
                    If wFaturaNumero > 0 Then Exit Do
                Loop
            End If
            ' bFaturaDmc supplies TxCorridaCli, the per-voucher fee added to the selected-row
            ' totals.
            bFaturaDmc = New DMC(0, bFaturaCld.Contrato)
            If FaturarApenasOsBoletosSelecionadosChk.Checked Then
                ' Selected mode keeps vouchers in situations 3 or 4 that have no invoice yet, then
                ' appends an OR group for each prestador.tipo qru pair.
                wWhereBase = $"{wWhere} and isnull(CrfFatura,0)=0 and {vbCrLf}".Replace("[@sit]", "3,4")
                For Each wDvwRow As DataGridViewRow In DvwResumoBoletos.SelectedRows
                    wPrestador = Funções.FInteiro(wDvwRow.Cells("prestador").Value)
                    wTipoQru = Funções.FInteiro(wDvwRow.Cells("tipo qru").Value)
                    wQramAux = $"{wPrestador}.{wTipoQru}"
                    wQru = Funções.FInteiro(wDvwRow.Cells("qru").Value)
                    wTarifas = Funções.Fdecimal(wDvwRow.Cells("valor").Value)
                    wQtBoletos += 1
                    wVrBruto += wTarifas
                    wVrDescontoMotorista += Funções.Fdecimal(wDvwRow.Cells("desc.MOT").Value)
                    wVrDescontoCliente += Funções.Fdecimal(wDvwRow.Cells("desc.CLI").Value)
                    ' The fee follows the sign of the voucher value, and a zero value adds no fee.
                    wVrTarifas += If(wTarifas > 0, bFaturaDmc.TxCorridaCli, If(wTarifas < 0, -bFaturaDmc.TxCorridaCli, 0))
                    If Not dDistinctQram.Contains(wQramAux) Then
                        dDistinctQram.Add(wQramAux)
                        dQtItensPorQram.Add(0)
                        ' The first group opens an extra "(" so the whole OR list sits inside one
                        ' set of brackets after the "and".
                        dWherePorQram.Add($"{Space(28)}{If(dDistinctQram.Count = 1, "(", " ")}(CrfPrestador={wPrestador} and CrfTipoQru={wTipoQru} and CrfQru in(")
                    End If
                    wWhereCc = dDistinctQram.IndexOf(wQramAux)
                    dQtItensPorQram(wWhereCc) += 1
                    wQtItensPorQram = dQtItensPorQram(wWhereCc)
                    ' Example: rows (1,2,10), (1,2,11) and (5,1,7) build "((CrfPrestador=1 and
                    ' CrfTipoQru=2 and CrfQru in(10, 11)) or" and "(CrfPrestador=5 and
                    ' CrfTipoQru=1 and CrfQru in(7)))". A line break goes before the 21st, 41st
                    ' and later qru of a group.
                    dWherePorQram(wWhereCc) += If(wQtItensPorQram = 1, "", $",{If((wQtItensPorQram - 1) Mod 20 = 0, vbCrLf, "")} ") & wQru.ToString
                Next
                For wIndex As Integer = 0 To dDistinctQram.Count - 1
                    ' Each group closes its "in(" and its own bracket with "))"; " or" joins the
                    ' groups, and the last one adds the outer ")".
                    wWhereBase &= $"{dWherePorQram(wIndex)}))" & If(wIndex <= dDistinctQram.Count - 2, $" or{vbCrLf}", ")")
                Next
            Else
                ' CC mode keeps situations 2 or 3 and totals the DvwResumoCc rows that are ticked
                ' in column 0 and marked faturar SIM.
                wWhereBase = $"{wWhere.Replace("[@sit]", "2,3")} and {vbCrLf}"
                For iRowIndex As Integer = 0 To DvwResumoCc.RowCount - 1
                    If Funções.FTexto(DvwResumoCc.Item("faturar", iRowIndex).Value, 0) = "SIM" And DvwResumoCc.Item(0, iRowIndex).Value = True Then
                        wQtBoletos += Funções.FInteiro(DvwResumoCc.Item("quant", iRowIndex).Value)
                        wVrBruto += Funções.Fdecimal(DvwResumoCc.Item("valor", iRowIndex).Value)
                        wVrDescontoMotorista += Funções.Fdecimal(DvwResumoCc.Item("desc.MOT", iRowIndex).Value)
                        wVrDescontoCliente += Funções.Fdecimal(DvwResumoCc.Item("desc.CLI", iRowIndex).Value)
                        wVrTarifas += Funções.Fdecimal(DvwResumoCc.Item("tx.corridas", iRowIndex).Value)
                        ' A null CC sets a flag for an "is NULL" test; other CCs are quoted and
                        ' joined with ", ".
                        If IsDBNull(DvwResumoCc.Item("CC", iRowIndex).Value) Then
                            wContasIncompletas = True
                        Else
                            wContasIncompletasCc &= If(wContasIncompletasCc = "", "", ", ") & FSqlStr(DvwResumoCc.Item("CC", iRowIndex).Value.ToString, True, "")
                        End If
                    End If
                Next
                ' Examples: 'A','B' plus a null CC give "(CrfCc in ('A', 'B') or CrfCc is NULL)";
                ' only a null CC gives "(CrfCc is NULL)".
                wWhereBase &= Space(29) & If(wContasIncompletasCc = "", "(", $"(CrfCc in ({wContasIncompletasCc})") & If(wContasIncompletas, If(wContasIncompletasCc = "", "", " or ") & "CrfCc is NULL)", ")")
            End If
            ' A gross of zero stops the run, including selected rows whose values cancel out.
            If wVrBruto = 0 Then FSemErrosAlertas("Selecione ao menos um CC para gerar a fatura", "") : Exit Sub
            ' Example: a gross of 1000, fees of 20 and a client discount of 50 give a net of 970.
            wVrLiquido = wVrBruto + wVrTarifas - wVrDescontoCliente
            If wQtBoletos = 1 Then FMsg("Atenção: será gerada fatura com apenas uma corrida", MessageBoxIcon.Exclamation)
            ' The "+ fees" and "- discount" parts appear only when they are non-zero, and "= net"
            ' only when at least one of them does.
            wMsgConfirmar = String.Format("Vencimento {1} / {2} voucher(s){0}{3}{4}{5}{6}{0}{0}Gera a {7} {8}?",
            vbCrLf, DbtVencimentoPkr.Value.ToShortDateString, wQtBoletos, FdecimalMask(wVrBruto, True, False, 0), If(wVrTarifas = 0, "", $" + {FdecimalMask(wVrTarifas, True, False, 0)}"),
            If(wVrDescontoCliente = 0, "", $" - {FdecimalMask(wVrDescontoCliente, True, False, 0)}"), If(wVrTarifas = 0 And wVrDescontoCliente = 0, "", $" = {FdecimalMask(wVrLiquido, True, False, 0)}"),
            If(CldPreviaChk.Checked, "prévia", "fatura"), If(wFaturaNumero > 0, wFaturaNumero, ""))
            ' No is the default button, so pressing Enter cancels.
            If MessageBox.Show(wMsgConfirmar, wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            ' @Cc receives NULL when the filter contains a comma or an IS NULL test; otherwise it
            ' receives the quoted CC list. The date, text and number helpers add the "," that the
            ' declares need.
            wInsert = String.Format(
                wInsertBase, vbCrLf, wCldEmpresa, wFaturarContrato, If(wWhereBase.ToUpper.Contains(" IS NULL") Or wWhereBase.Contains(","), "NULL", wContasIncompletasCc), FSqlData(wFaturarDe, ","), FSqlData(wFaturarAte, ","),
                FSqlDtHr(DbtVencimentoPkr.Value, False, ","), FSqlStr(wpLogin, True, ","), FSqlNumeric(If(CldPreviaChk.Checked, 1, 0), ",", True), FSqlNumeric(wFaturaNumero, ",", True), wWhereBase)
            ' The batch returns the invoice number or -1, and an unreadable result of 0 is also
            ' treated as -1.
            wFaturaNumero = Funções.FInteiro(FSqlExecuteScalar(wInsert))
            If wFaturaNumero = 0 Then wFaturaNumero = -1
            If wFaturaNumero > 0 Then
                FaturarApenasOsBoletosSelecionadosChk.Checked = False
                ' On success, the contract's taxes are checked for the new invoice, the connection
                ' is reopened, and the billing view is reset.
                FTR.FFtrVerificarTributos(wCldEmpresa, wFaturaNumero, wpLogin)
                JalviRenSql.Connection.Close()
                JalviRenSql.Connection.Open()
                InicializarFaturamento()
                FTxtTextoCor(StatusTxt, $"Fatura {wFaturaNumero} do contrato {wFaturarContrato} gerada com sucesso", Color.LightGreen, True)
                ' The totals by group are recalculated only when DvwResumo has more than one row.
                If DvwResumo.RowCount > 1 Then TotalizarPor(False)
            Else
                FSemErrosAlertas("Não foi possível gerar a fatura", "")
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    Private Sub DtDepositoTxt_LostFocus(sender As Object, e As EventArgs) Handles DtDepositoTxt.LostFocus
        ' Completes a partly typed date when the box loses focus.
        With DtDepositoTxt : FTxtCompletarData(DtDepositoTxt) : End With
    End Sub

    Private Sub DtVencimentoTxt_LostFocus(sender As Object, e As EventArgs) Handles DtVencimentoTxt.LostFocus
        With DtVencimentoTxt : FTxtCompletarData(DtVencimentoTxt) : End With
    End Sub
    Private Sub BoletoTxt_LostFocus(sender As Object, e As EventArgs) Handles CrfBoletoTxt.LostFocus
        ' Validates the boleto number for the current wOperacao when the box loses focus.
        FCrfBoletoValido(wOperacao)
    End Sub

    Private Sub ContratoTxt_LostFocus(sender As Object, e As EventArgs) Handles CrfContratoTxt.LostFocus
        ' Validates the contract number when the box loses focus.
        FCrfContratoValido()
    End Sub
End Class
