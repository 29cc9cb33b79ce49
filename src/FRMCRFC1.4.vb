' Edits ride rows of TB_CRF that are selected in the DvwQrus grid, keyed by prestador, tipo QRU
' and qru read from the grid row. AlterarPrefixoQru changes a row's QRU prefix, and
' ExibirDadosDaQru acts on the cell stored in wQruExibidaColumnIndex and wQruExibidaRowIndex.
' NovoContratoTxt_LostFocus refreshes the contract object behind the edit panel. Each write is a
' SQL batch built with String.Format, using {0} as the line break, and run through
' FSqlExecuteScalar. Most batches return a status text that FSemErrosAlertas checks before the
' grid cell is changed. The methods share form-level state such as wStatus, wUpdate, wPrestador
' and the cCRF, cCLD and cDPT objects.
Imports SolnoLor.JalviRenFuncoes
Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes one of two paths. When the ride's contract is 5555 and its QRU prefix is numeric, it
    ''' fills the prefix and unit from a TB_MTR lookup. Otherwise it prompts until it gets a valid
    ''' SIGLA.PREFIXO. It refuses rides that already have a unit or a deposit.
    ''' </summary>
    Private Sub AlterarPrefixoQru(ByVal wRowIndex As Integer)
        Dim wPrestador, wQru As Integer
        Dim wTipoQru As Short
        Dim wCRF As CRF
        Dim wCLD As CLD
        Dim wPrefixoQruDe, wPrefixoQruPara As String
        Dim wPrefixoMatricula() As String
        Dim wSigla As String
        Dim wPrefixo As Short
        ' Element 0 is the template and element 1 holds the formatted batch. The batch returns
        ' "prefix|registration". The prefix is MtrPrefixo, or MtrExPrefixo when that is null. The
        ' variable starts as '0|0', so a missing row still yields two parts, both zero.
        Dim wSQL0Por1 As String() = {"declare @IdWappa int={1}{0}" +
                                     "        @PrefixoMatricula varchar(20)='0|0'{0}" +
                                     "select  @PrefixoMatricula=ltrim(str(isnull(MtrPrefixo, MtrExPrefixo),6))+'|'+ltrim(str(MtrMatricula)) from TB_MTR where MtrIdWappa=@IdWappa{0}" +
                                     "select  @PRefixoMatricula", "---"}
        Dim wArray As String()
        ' Fills prefix and unit only while CrfUnidade is still null, so an earlier assignment is
        ' never overwritten. It then logs the change in TB_OCR under the key "prestador|tipo|qru".
        ' The declarations carry no commas of their own; each inserted value supplies its
        ' separator through the "," argument.
        Dim wSQL1Por1 As String() = {"update TB_CRF set CrfPrefixo={1}, CrfUnidade={2} where CrfPrestador={3} and CrfTipoQru={4} and CrfQru={5} and CrfPrefixoQru={6} and CrfUnidade is null{0}" +
                                     "insert TB_OCR values ('TB_CRF', '{3}|{4}|{5}', SysDateTime(), {7}, 'Prefixo alterado de 0 para {1} e Matrícula unidade alterado de 0 para {2}')", "---"}
        ' Runs in a transaction and reads the first ride whose prefix matches the old one, with
        ' null and empty compared as equal. A null deposit becomes 999999999. The update runs only
        ' when the ride exists, has no unit, and has a deposit that is null or ≤ 0. Otherwise
        ' @Status names the reason, and an empty @Status means success. Any error rolls back and
        ' returns a fixed failure text.
        Dim wSQL2Por1 As String() = {"begin try{0}" +
                                     "  begin tran{0}" +
                                     "    declare @Prestador      int={1}{0}" +
                                     "            @TipoQru        smallint={2}{0}" +
                                     "            @Qru            int={3}{0}" +
                                     "            @PrefixoQruDe   varchar(255)={4}{0}" +
                                     "            @PrefixoQruPara varchar(255)={5}{0}" +
                                     "            @Prefixo        smallint={6}{0}" +
                                     "            @RtDestino      int={7}{0}" +
                                     "            @AlteradoPor    varchar(50)={8}{0}" +
                                     "            @AlteradoEm     datetime=SysDateTime(),{0}" +
                                     "            @ExisteCRF      char(1)='N',{0}" +
                                     "            @Unidade        int=0,{0}" +
                                     "            @Deposito       int=999999999,{0}" +
                                     "            @Status         varchar(max)=''{0}{0}" +
                                     "    select  top 1 @ExisteCRF='S', @Unidade=isnull(CrfUnidade, 0), @Deposito=isnull(CrfDeposito, 999999999) from TB_CRF{0}" +
                                     "            where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and isnull(CrfPrefixoQru, '')=isnull(@PrefixoQruDe,''){0}{0}" +
                                     "    if @ExisteCRF='S'{0}" +
                                     "       if @Unidade=0{0}" +
                                     "          if @Deposito<=0 or @Deposito=999999999{0}" +
                                     "             update TB_CRF set CrfPrefixoQru=@PrefixoQruPara, CrfPrefixo=@Prefixo, CrfRtDestino=@RtDestino, CrfQruDestino=CrfQruDestino, CrfUsuarioDep=@AlteradoPor, CrfDtHrDeposito=@AlteradoEm{0}" +
                                     "                    where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and isnull(CrfPrefixoQru,'')=isnull(@PrefixoQruDe,''){0}" +
                                     "          else{0}" +
                                     "             set @Status='Corrida depositada RD '+ltrim(str(@Deposito,9,0)){0}" +
                                     "       else{0}" +
                                     "          set @Status='Há unidade própria informada na corrida'{0}" +
                                     "    else{0}" +
                                     "       set @Status='Corrida inexistente ou alterada'{0}{0}" +
                                     "    select @Status{0}" +
                                     "    commit tran{0}" +
                                     "end try{0}" +
                                     "begin catch{0}" +
                                     "  rollback tran{0}" +
                                     "  select 'Não foi possível alterar a corrida'{0}" +
                                     "end catch", "---"}
        Try
            wPrestador = FInteiro(DvwQrus("prestador", wRowIndex).Value)
            wTipoQru = FInteiro(DvwQrus("tipo QRU", wRowIndex).Value)
            wQru = FInteiro(DvwQrus("qru", wRowIndex).Value)
            ' Reloads the ride from the database, so the checks below use stored values rather
            ' than grid values.
            wCRF = New CRF(wPrestador, wTipoQru, wQru)
            ' A unit above zero means the ride is already assigned, so the prefix must stay as it
            ' is.
            If wCRF.Unidade > 0 Then
                FMsg("QRU atendida pela unidade " + Format(wCRF.Prefixo, "###000") + " (matrícula " + wCRF.Unidade.ToString + ")", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Deposits from 1 to 999999 block the change. For example, a deposit of 0 passes and a
            ' deposit of 123 stops here.
            If wCRF.Deposito > 0 And wCRF.Deposito <= 999999 Then
                FMsg("QRU incluída no RD " + wCRF.Deposito.ToString, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' This branch applies only to rides with no prefix and no unit. The prefix text itself
            ' is used as the lookup id.
            If wCRF.Contrato = 5555 And FSoAlgarismos(wCRF.PrefixoQru) <> "" AndAlso
               FSoAlgarismos(wCRF.PrefixoQru) = Val(wCRF.PrefixoQru) And
               wCRF.Prefixo = 0 And
               wCRF.Unidade = 0 Then
                wSQL0Por1(1) = String.Format(wSQL0Por1(0), vbCrLf, FSqlNumeric(wCRF.PrefixoQru, ",", True))
                ' Splits "prefix|registration". With the '0|0' default, both parts exist even when
                ' no driver matches.
                wArray = FTexto(FSqlExecuteScalar(wSQL0Por1(1)), 0).Split("|"c)
                wCRF.Prefixo = wArray(0)
                wCRF.Unidade = wArray(1)
                ' A zero in either part means the lookup found no usable driver, so nothing is
                ' written.
                If wCRF.Prefixo = 0 Or wCRF.Unidade = 0 Then
                    FMsg("Não há nenhum motorista com o  Id Wappa nº " + wCRF.PrefixoQru, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' The arguments fill {1} prefix, {2} unit, {3} to {5} the ride key, {6} the
                ' current QRU prefix and {7} the login used in the log row.
                wSQL1Por1(1) = String.Format(wSQL1Por1(0), vbCrLf, wCRF.Prefixo, wCRF.Unidade, wCRF.Prestador, wCRF.TipoQru, wCRF.Qru, wCRF.PrefixoQru, FSqlStr(wpLogin, True, ""))
                FSqlExecuteScalar(wSQL1Por1(1))
                ' The grid is updated right after the batch. The update's row count is not
                ' checked.
                DvwQrus("prefixo", wRowIndex).Value = wCRF.Prefixo
                DvwQrus("unidade", wRowIndex).Value = wCRF.Unidade
                Exit Sub
            End If
            ' Compares in upper case, so changing only the case counts as no change and ends the
            ' method.
            wPrefixoQruDe = wCRF.PrefixoQru.ToUpper
            wPrefixoQruPara = wPrefixoQruDe
            ' Re-prompts until the input is empty or unchanged, or until a valid sigla is
            ' processed. Each prompt shows the last typed value as its default.
            Do While 1 = 1
                ' InputBox returns "" on Cancel, which ends the method without writing.
                wPrefixoQruPara = InputBox("Informe ""SIGLA.PREFIXO"":", wpProjeto, wPrefixoQruPara).ToUpper
                If wPrefixoQruPara = "" Or wPrefixoQruPara = wPrefixoQruDe Then
                    Exit Sub
                End If
                ' Input with no dot or with any space is silently re-prompted.
                If wPrefixoQruPara.Contains(".") AndAlso
                    Not wPrefixoQruPara.Contains(" ") Then
                    wPrefixoMatricula = wPrefixoQruPara.Split("."c)
                    ' Needs exactly two parts. For example, "ABC.12" gives sigla ABC and prefix
                    ' 12, while "A.B.12" is re-prompted.
                    If wPrefixoMatricula.Count = 2 Then
                        wSigla = wPrefixoMatricula(0)
                        ' A failed parse leaves wPrefixo at 0, so "ABC.X1" re-prompts through the
                        ' check below.
                        UShort.TryParse(wPrefixoMatricula(1), wPrefixo)
                        If wSigla = "" Or wPrefixo = 0 Then
                            Continue Do
                        End If
                        ' Looks up the sigla. A StatusLeitura of 0 shows a message, and the loop
                        ' then prompts again.
                        wCLD = New CLD(wSigla, 0)
                        If wCLD.StatusLeitura = 0 Then
                            FMsg("Não existe conveniada com a sigla " + wSigla, MessageBoxIcon.Exclamation)
                        Else
                            ' The arguments fill @Prestador through @AlteradoPor in order.
                            ' @RtDestino takes wCLD.IdTransbordo.
                            wSQL2Por1(1) = String.Format(wSQL2Por1(0), vbCrLf, FSqlNumeric(wPrestador, ",", True), FSqlNumeric(wTipoQru, ",", True), FSqlNumeric(wQru, ",", True), FSqlStr(wPrefixoQruDe, True, ","), FSqlStr(wPrefixoQruPara, True, ","), FSqlNumeric(wPrefixo, ",", True), FSqlNumeric(wCLD.IdTransbordo, ",", True), FSqlStr(wpLogin, True, ","))
                            wStatus = FTexto(FSqlExecuteScalar(wSQL2Por1(1)), 0)
                            ' The grid shows the new prefix only on an empty status. The method
                            ' exits whether or not the batch succeeded.
                            If FSemErrosAlertas(wStatus, "") Then
                                DvwQrus("pref qru", wRowIndex).Value = wPrefixoQruPara
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the grid cell recorded in wQruExibidaColumnIndex and wQruExibidaRowIndex. The column
    ''' and the user's permissions choose one of three branches: editing the value, toggling the
    ''' situation, or opening the edit panel or difference adjustment. Each branch exits when it is
    ''' done.
    ''' </summary>
    Private Sub ExibirDadosDaQru()
        Dim ColumnName As String = ""
        Dim wVrQruOriginal As Decimal
        Dim wVrQruNovo As String
        Dim wVrQru As Decimal
        Dim wSituacaoDe, wSituacaoPara As Short
        Dim wSQL0Por1 As String
        Dim wSQL1Por2 As String
        ' Sets CrfVrQruOrigem for the ride. When no row is updated, it returns "(1)"; when an
        ' error occurs, it rolls back and returns "(2)". An empty result means success.
        wSQL0Por1 = "begin try{0}" +
                    "    begin tran{0}" +
                    "        declare @Prestador   int={1}{0}" +
                    "                @TipoQru     tinyint={2}{0}" +
                    "                @Qru         bigint={3}{0}" +
                    "                @VrQruOrigem numeric(12,2)={4}{0}" +
                    "                @Status      varchar(max)=''{0}{0}" +
                    "        update TB_CRF set CrfVrQruOrigem=@VrQruOrigem where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                    "        if @@RowCount=0 set @Status='Alteração não realizada (1)'{0}" +
                    "        select @Status{0}" +
                    "        commit tran{0}" +
                    "end try{0}" +
                    "begin catch{0}" +
                    "    rollback tran{0}" +
                    "    select 'Alteração não realizada (2)'{0}" +
                    "end catch{0}"
        ' Acts only if CrfVrCorrida and CrfVrQruOrigem still hold the values read earlier. It then
        ' sets CrfVrQruOrigem to CrfVrCorrida and copies the TB_IBL row @Id under @NovoId, with
        ' the difference as the amount. For example, origin 50 and ride 45 give 5. If @Id has no
        ' TB_IBL row, nothing is copied.
        wSQL1Por2 = "begin try{0}" +
                    "    begin tran{0}" +
                    "        declare @Prestador   int={1}{0}" +
                    "                @TipoQru     tinyint={2}{0}" +
                    "                @Qru         bigint={3}{0}" +
                    "                @VrCorrida   numeric(12,2)={4}{0}" +
                    "                @VrQruOrigem numeric(12,2)={5}{0}" +
                    "                @Id          bigint={6}{0}" +
                    "                @NovoId      bigint={7}{0}" +
                    "                @Usuario     varchar(50)={8}{0}" +
                    "                @VrDiferenca numeric(12,2){0}{0}" +
                    "        if exists (select 'sim' from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfVrCorrida=@VrCorrida and CrfVrQruOrigem=@VrQruOrigem){0}" +
                    "            begin{0}" +
                    "                set @VrDiferenca=@VrQruOrigem-@VrCorrida{0}" +
                    "                update TB_CRF set CrfVrQruOrigem=CrfVrCorrida where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
                    "                insert TB_IBL select @NovoId[IblId], IblDeposito, @VrDiferenca[IblVrCorrida], IblUrl, @Usuario[IblDepositadoPor],{0}" +
                    "                                     SysDateTime()[IblDepositadoEm], null[IblComProblemas] from TB_IBL where IblId=@Id{0}" +
                    "                select ''{0}" +
                    "            end{0}{0}" +
                    "        else{0}" +
                    "            select 'Não foi possível atualizar os dados da imagem do voucher (CRFC1/1)'{0}" +
                    "        commit tran{0}" +
                    "end try{0}" +
                    "begin catch{0}" +
                    "    rollback tran{0}" +
                    "    select 'Não foi possível atualizar os dados da imagem do voucher (CRFC1/2)'{0}" +
                    "end catch{0}"
        Try
            Call ExibirImagemVoucher(wQruExibidaColumnIndex, wQruExibidaRowIndex)
            ' A negative column index leaves ColumnName empty, so only the last branch can run.
            If wQruExibidaColumnIndex >= 0 Then
                ColumnName = DvwQrus.Columns(wQruExibidaColumnIndex).Name
            End If
            LiberarDepositoTxt.Visible = False
            ' Runs only for a real row, for the "valor" or "vr.qru" column, and for a user with
            ' permission.
            If wQruExibidaRowIndex >= 0 And {"valor", "vr.qru"}.Contains(ColumnName) And PodeAlterarValorDeCorridas Then
                wVrQruOriginal = Fdecimal(DvwQrus("vr.qru", wQruExibidaRowIndex).Value)
                wVrQruNovo = InputBox("Novo valor:", wpProjeto, FdecimalMask(wVrQruOriginal, True, False, 0))
                If wVrQruNovo = "" Then
                    Exit Sub
                End If
                ' An invalid value stops here without touching the database.
                If Not FValorValido(wVrQruNovo, 9, 2, False, False) Then
                    FMsg("Valor incorreto ou não informado", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                wVrQru = CDec(wVrQruNovo)
                ' An unchanged value skips the write.
                If wVrQru = wVrQruOriginal Then
                    Exit Sub
                End If
                wPrestador = FInteiro(DvwQrus("prestador", wQruExibidaRowIndex).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", wQruExibidaRowIndex).Value)
                wQru = FInteiro(DvwQrus("qru", wQruExibidaRowIndex).Value)
                wUpdate = String.Format(wSQL0Por1, vbCrLf, FSqlNumeric(wPrestador, ",", True), FSqlNumeric(wTipoQru, ",", True), FSqlNumeric(wQru, ",", True), FSqlNumeric(wVrQru, ",", True))
                wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
                If FSemErrosAlertas(wStatus, "") Then
                    ' Copies the new origin value into CrfVrCorrida only when the ride has no
                    ' deposit and no invoice, and its origin still equals wVrQru. The "valor" cell
                    ' changes only when the returned row count is above 0.
                    If IgualarVrCorridaVrQruOrigem Then
                        wUpdate = String.Format("update TB_CRF set CrfVrCorrida=CrfVrQruOrigem where CrfPrestador={1} and CrfTipoQru={2} and{0}" +
                                                "       CrfQru={3} and CrfVrQruOrigem={4} and isnull(CrfDeposito,0)=0 and isnull(CrfFatura,0)=0{0}" +
                                                "select @@RowCount",
                                                vbCrLf, wPrestador, wTipoQru, wQru, FSqlNumeric(wVrQru, "", True))
                        If FInteiro(FSqlExecuteScalar(wUpdate)) > 0 Then
                            DvwQrus("valor", wQruExibidaRowIndex).Value = wVrQru
                        End If
                    End If
                    ' "vr.qru" is updated whenever the first batch succeeded, even if "valor" was
                    ' not aligned.
                    DvwQrus("vr.qru", wQruExibidaRowIndex).Value = wVrQru
                End If
                Exit Sub
            End If
            ' Toggles the situation between 3 and 4. Any other situation leaves wSituacaoPara
            ' equal to wSituacaoDe, so no write happens.
            If wQruExibidaRowIndex >= 0 And ColumnName = "situação" And PodeAlterarFaturarNaoFaturar Then
                wSituacaoDe = FInteiro(DvwQrus("situação", wQruExibidaRowIndex).Value)
                wSituacaoPara = wSituacaoDe
                If wSituacaoDe = 3 Then
                    wSituacaoPara = 4
                End If
                If wSituacaoDe = 4 Then
                    wSituacaoPara = 3
                End If
                If wSituacaoPara <> wSituacaoDe Then
                    wPrestador = FInteiro(DvwQrus("prestador", wQruExibidaRowIndex).Value)
                    wTipoQru = FInteiro(DvwQrus("tipo QRU", wQruExibidaRowIndex).Value)
                    wQru = FInteiro(DvwQrus("qru", wQruExibidaRowIndex).Value)
                    ' The CrfSituacao={5} guard makes a concurrent change update no row. That
                    ' produces the "alterada por outro usuário" status, and the grid keeps its old
                    ' value.
                    wUpdate = String.Format("update TB_CRF set CrfSituacao={1} where CrfPrestador={2} and CrfTipoQru={3} and CrfQru={4} and CrfSituacao={5}{0}" +
                                            "if @@RowCount>0 select '' else select 'Corrida inexistente ou alterada por outro usuário'", vbCrLf, wSituacaoPara, wPrestador, wTipoQru, wQru, wSituacaoDe)
                    wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
                    If FSemErrosAlertas(wStatus, "") Then
                        DvwQrus("situação", wQruExibidaRowIndex).Value = wSituacaoPara
                    End If
                End If
                Exit Sub
            End If
            If wQruExibidaRowIndex >= 0 And (PodeAlterarQruPrefixoContratoFormaDePagamento Or PodeDebitarCreditarDiferencasDeCorridasJaFaturadas) Then
                ' Stores the row index and DvwResumo's visibility in form-level fields before the
                ' grid is hidden below.
                wRowIndex = wQruExibidaRowIndex
                wDvwResumoVisible = DvwResumo.Visible
                wPrestador = FInteiro(DvwQrus("prestador", wQruExibidaRowIndex).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", wQruExibidaRowIndex).Value)
                wQru = FInteiro(DvwQrus("qru", wQruExibidaRowIndex).Value)
                AtualizarMatriculaChk.Checked = True
                cCRF = New CRF(wPrestador, wTipoQru, wQru)
                cDPT = New DPT(cCRF.Deposito)
                ' Uses the deposit's profile when it is non-zero and falls back to the ride's
                ' profile otherwise. For example, a DPT profile of 0 and a CRF profile of 7 gives
                ' 7.
                cPFI = New PFI(If(cDPT.Perfil = 0, cCRF.Perfil, cDPT.Perfil), 0)
                ' Starts with empty depositor objects, so the display below falls back to the
                ' contract fields when no depositor is loaded.
                cCldDepositante = New CLD
                cMtrDepositante = New MTR
                If cCRF.StatusLeitura = 1 Then
                    If PodeAlterarQruPrefixoContratoFormaDePagamento Then
                        cMTR = New MTR(cCRF.Unidade)
                        cCLD = New CLD(cCRF.Contrato)
                        cDPT = New DPT(cCRF.Deposito)
                        ' The deposit's TpDepositante wins: 1 loads an MTR and 2 loads a CLD. Only
                        ' when it is 0 does the ride's own TpDepositante and Depositante decide.
                        If cDPT.TpDepositante = 1 Then
                            cMtrDepositante = New MTR(cDPT.Matricula)
                        End If
                        If cDPT.TpDepositante = 2 Then
                            cCldDepositante = New CLD(cDPT.Matricula)
                        End If
                        If cDPT.TpDepositante = 0 And cCRF.TpDepositante = 1 Then
                            cMtrDepositante = New MTR(cCRF.Depositante)
                        End If
                        If cDPT.TpDepositante = 0 And cCRF.TpDepositante = 2 Then
                            cCldDepositante = New CLD(cCRF.Depositante)
                        End If
                        NomePerfilTxt.Text = cPFI.Nome
                        ' A Matricula of 0 means no MTR depositor, so the CLD contract is shown.
                        ' Otherwise the larger of Prefixo and ExPrefixo is shown with the
                        ' registration. For example, 7 and 1234 give "007 (1234)".
                        DepositanteTxt.Text = If(cMtrDepositante.Matricula = 0,
                                                 cCldDepositante.Contrato,
                                                 String.Format("{0} ({1})", Format(Math.Max(cMtrDepositante.Prefixo, cMtrDepositante.ExPrefixo), "#000"), cMtrDepositante.Matricula))
                        ' A CLD depositor shows its trade name when it has one and its legal name
                        ' otherwise.
                        NomeDepositanteTxt.Text = If(cMtrDepositante.Matricula = 0, If(cCldDepositante.NomeFantasia = "", cCldDepositante.Nome, cCldDepositante.NomeFantasia), cMtrDepositante.Nome)
                        DepositoTxt.Text = FInteiroMask(cCRF.Deposito, 0, True)
                        Call ExibirOuOcultarCampos()
                        NovoPrefixoTxt.Text = cCRF.Prefixo
                        NovoContratoTxt.Text = cCRF.Contrato
                        NovoVoucherTxt.Text = cCRF.Voucher
                        NovaMatriculaTxt.Text = cCRF.Matricula
                        NovoCcTxt.Text = cCRF.Cc
                        NovoUsuarioTxt.Text = cCRF.Usuario
                        NovaOrigemTxt.Text = cCRF.Origem
                        NovoDestinoTxt.Text = cCRF.Destino
                        NovoExtra1Txt.Text = cCRF.Extra1
                        NovoExtra2Txt.Text = cCRF.Extra2
                        NovoVrCorridaTxt.Text = cCRF.VrCorrida
                        ' FormaPagto is used directly as the combo box index.
                        NovaFormaPagtoCbx.SelectedIndex = cCRF.FormaPagto
                        ' Swaps the grids for the edit panel and disables search, reactivation and
                        ' QTA while the panel is open. Enter triggers GravarBtn.
                        DvwResumo.Visible = False
                        DvwFormaPagto.Visible = False
                        DvwQrus.Visible = False
                        DadosCorridaGbx.Visible = True
                        PesquisarBtn.Enabled = False
                        ReativarCorridaBtn.Enabled = False
                        QtaBtn.Enabled = False
                        Me.AcceptButton = GravarBtn
                        NovoVoucherTxt.Focus()
                        ' In situation 2, a read-only box shows whether the deposit is released:
                        ' black on green when released, white on tomato when not.
                        If cCRF.Situacao = 2 Then
                            LiberarDepositoTxt.ReadOnly = True
                            LiberarDepositoTxt.ForeColor = If(cCRF.DepositoLiberado, Color.Black, Color.White)
                            LiberarDepositoTxt.BackColor = If(cCRF.DepositoLiberado, Color.LightGreen, Color.Tomato)
                            LiberarDepositoTxt.Visible = True
                        End If
                    ElseIf PodeDebitarCreditarDiferencasDeCorridasJaFaturadas And cCRF.VrCorrida <> cCRF.VrQruOrigem And cCRF.VrCorrida > 0 And cCRF.VrQruOrigem > 0 And (cCRF.Emitente = 1 And cCRF.TipoQru <= 99 And cCRF.Deposito > 0 And (cCRF.Situacao = 5)) Then
                        Dim wMensagemComAsDiferencas As Decimal
                        Dim wMsg As String
                        Dim wIdDebitar As Long = 0
                        ' Origin minus ride value. For example, origin 40 and ride 50 give -10,
                        ' which asks to charge the driver 10; a positive result charges the
                        ' client.
                        wMensagemComAsDiferencas = cCRF.VrQruOrigem - cCRF.VrCorrida
                        wMsg = $"O RD {cCRF.Deposito} deverá ser ajustado{vbCrLf}{vbCrLf}Cobrar do {If(wMensagemComAsDiferencas < 0, "MOTORISTA", "CLIENTE")} R$ {FdecimalMask(Math.Abs(wMensagemComAsDiferencas), True, False, 0)}?"
                        If wMensagemComAsDiferencas <> 0 Then
                            ' Rides with any discount are refused and referred to support instead
                            ' of adjusted.
                            If cCRF.VrDesconto > 0 Or cCRF.VrDescontoCli > 0 Or cCRF.VrDescontoMot > 0 Then
                                FMsg("Variação de valor em corrida com desconto cliente/motorista. Acione o suporte técnico", MessageBoxIcon.Exclamation)
                            ElseIf FYesNo(wMsg, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                ' Takes a new TB_IBL id from JALVIREN_PROXIMO_CODIGO_SELECT only
                                ' when the ride has an image id; otherwise 0 is passed.
                                If cCRF.Id > 0 Then
                                    wIdDebitar = FInteiro(FSqlExecuteScalar("declare @NovoId bigint exec @NovoId=JALVIREN_PROXIMO_CODIGO_SELECT @NomeTabela='TB_IBL' select @NovoId"))
                                End If
                                ' Built before cCRF is changed below, so the batch's guard
                                ' compares against the ride's current ride and origin values.
                                wUpdate = String.Format(wSQL1Por2, vbCrLf, FSqlNumeric(cCRF.Prestador, ",", True), FSqlNumeric(cCRF.TipoQru, ",", True), FSqlNumeric(cCRF.Qru, ",", True),
                                                                        FSqlNumeric(cCRF.VrCorrida, ",", True), FSqlNumeric(cCRF.VrQruOrigem, ",", True), FSqlNumeric(cCRF.Id, ",", True), FSqlNumeric(wIdDebitar, ",", True), FSqlStr(wpLogin, True, ","))
                                ' Turns cCRF into an adjustment record. Adding 100 to the type,
                                ' for example 3 to 103, gives a different key and puts it outside
                                ' the 99-or-less condition above. The amount is the difference,
                                ' with situation 3 and no invoice.
                                cCRF.TipoQru += 100
                                cCRF.TipoBol += 100
                                cCRF.VrCorrida = wMensagemComAsDiferencas
                                cCRF.VrDepositado = wMensagemComAsDiferencas
                                cCRF.UsuarioDep = wpLogin
                                cCRF.Fatura = 0
                                cCRF.Situacao = 3
                                ' The fee is recomputed on the difference and rounded to 2 places.
                                ' For example, 10 at 12 % gives 1.2, and a negative difference
                                ' gives a negative fee.
                                cCRF.VrTaxa = FRound(cCRF.VrCorrida * (cCRF.PcTaxa / 100), 2)
                                cCRF.Id = wIdDebitar
                                cCRF.VrQruOrigem = wMensagemComAsDiferencas
                                cCRF.EmpresaFtr = 0
                                wStatus = CRF.InsertUpdate(cCRF)
                                ' The original ride is aligned and its image row copied only when
                                ' the save returns no error. A ride without an image Id
                                ' (wIdDebitar 0) is aligned but has no image row to copy.
                                If FSemErrosAlertas(wStatus, "") Then
                                    ' Mirrors in the grid the value alignment that the batch
                                    ' applies to the original ride.
                                    DvwQrus("valor", wQruExibidaRowIndex).Value = DvwQrus("vr.qru", wQruExibidaRowIndex).Value
                                    wStatus = FTexto(FSqlExecuteScalar(wUpdate), 0)
                                    FSemErrosAlertas(wStatus, "")
                                End If
                            End If
                        End If
                    End If
                    Exit Sub
                Else
                    ' Reached when the ride could not be reloaded (StatusLeitura not 1).
                    FSemErrosAlertas("QRU não encontrada para alteração", "")
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads cCLD from the typed contract once FTxtCorretos accepts the field, so
    ''' ExibirOuOcultarCampos works from the new contract. An invalid entry leaves cCLD and the
    ''' fields as they were.
    ''' </summary>
    Private Sub NovoContratoTxt_LostFocus(sender As Object, e As EventArgs) Handles NovoContratoTxt.LostFocus
        Try
            If FTxtCorretos({NovoContratoTxt}, True) Then
                cCLD = New CLD(CInt(NovoContratoTxt.Text))
                Call ExibirOuOcultarCampos()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
