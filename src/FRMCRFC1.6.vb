' Button handlers for a ride list form, acting on the rows selected in DvwQrus, where each row is
' keyed by its prestador, tipo QRU and qru cells. The reactivate and QTA handlers share one flow.
' A first pass checks every selected row's situação and stops if any fails. A second pass sends
' one T-SQL batch per row that rechecks the ride in TB_CRF, updates it and logs to TB_OCR in its
' own transaction. The grid cells are then patched and StatusTxt shows the counts. Two more
' handlers fill the summary grids for the DataDePkr–DataAtePkr period, and the value buttons share
' one parameterized update routine.
Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves selected rides in situação 1 to situação 3 with forma pagto 8, copying prestador, tipo
    ''' QRU and qru into the emitente, tipo bol and boleto fields of TB_CRF.
    ''' </summary>
    Private Sub ReativarCorridaBtn_Click(sender As Object, e As EventArgs) Handles ReativarCorridaBtn.Click

        Dim qrypattern As String =
            "begin try{0}" &
            "    begin tran{0}" &
            "        declare @Prestador   int={1}{0}" &
            "                @TipoQru     tinyint={2}{0}" &
            "                @Qru         bigint={3}{0}" &
            "                @AlteradoPor varchar(50)={4}{0}" &
            "                @AlteradoEm  datetime=SysDateTime(),{0}" &
            "                @Deposito    int,{0}" &
            "                @Situacao    tinyint,{0}" &
            "                @Tabela      varchar(64),{0}" &
            "                @Chave       varchar(256),{0}" &
            "                @Ocorrencia  varchar(max),{0}" &
            "                @DadosQru    varchar(max),{0}" &
            "                @Status      varchar(max)=''{0}{0}" &
            "        set @DadosQru=ltrim(str(@Prestador))+' '+ltrim(str(@TipoQru))+' '+ltrim(str(@Qru))+char(13)+char(10){0}{0}" &
            "        if exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru){0}" &
            "            begin{0}" &
            "                select @Deposito=CrfDeposito, @Situacao=CrfSituacao from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
            "                if IsNull(@Situacao,0)=1{0}" &
            "                    begin{0}" &
            "                        update TB_CRF set CrfEmitente=CrfPrestador, CrfTipoBol=CrfTipoQru, CrfBoleto=CrfQru, CrfSituacao=3, CrfFormaPagto=8{0}" &
            "                               where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
            "                        set @Tabela='TB_CRF'{0}" &
            "                        set @Chave=ltrim(str(@Prestador))+'|'+ltrim(str(@TipoQru))+'|'+ltrim(str(@Qru)){0}" &
            "                        set @Ocorrencia='Situação alterada de CANCELADA para DEPOSITADA'{0}" &
            "                        insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" &
            "                               values (@Tabela, @Chave, @AlteradoEm, @AlteradoPor, @Ocorrencia){0}" &
            "                    end{0}" &
            "                else{0}" &
            "                    set @Status='Esta corrida não está CANCELADA: '+@DadosQru{0}" &
            "            end{0}" &
            "        else{0}" &
            "            set @Status='Corrida não localizada: '+@DadosQru{0}{0}" &
            "        select @Status{0}" &
            "        commit tran{0}" &
            "end try{0}{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Não foi possível realizar a alteração: '+@DadosQru{0}" &
            "end catch{0}"

        ' When this flag is off, the button only shows a message and touches nothing.
        If Not ReativarCorridasComoEletronicoDepositado Then
            FMsg("Operação não disponível", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Collects the pre-check failures first and, later, the messages returned by the server.
        Dim ListaErros As String = ""

        Try

            ' The handler leaves without a message of its own when PodeReativarCorridas is False.
            If Not PodeReativarCorridas Then
                Exit Sub
            End If

            If DvwQrus.SelectedRows.Count = 0 Then
                FMsg("Selecione a linha com a(s) corrida(s) a ser(em) reativadas(s)", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim wPrestador As Integer
            Dim wTipoQru As Integer
            Dim wQru As Long
            Dim wSituacao As Integer

            ' Validation pass over the whole selection before anything is written. For example,
            ' three rows with situações 1, 1 and 3 add one line here, and none of the three is
            ' updated.
            For Each Linha As DataGridViewRow In DvwQrus.SelectedRows
                wPrestador = FInteiro(DvwQrus("prestador", Linha.Index).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", Linha.Index).Value)
                wQru = FInteiro(DvwQrus("qru", Linha.Index).Value)
                wSituacao = FInteiro(DvwQrus("situação", Linha.Index).Value)
                If wSituacao <> 1 Then
                    ListaErros &= String.Format("Esta corrida não está CANCELADA {1} {2} {3}{0}", vbNewLine, wPrestador, wTipoQru, wQru)
                End If
            Next

            ' Stops the whole operation when FSemErrosAlertas returns False for the collected
            ' list.
            If Not FSemErrosAlertas(ListaErros, "") Then
                Exit Sub
            End If

            ' Paired with FFrmDefault after the Try, which runs after success and after caught
            ' exceptions. The Exit Sub paths above return before either call.
            FFrmWait(Me)

            Dim Executou As Integer = 0
            Dim NaoExecutou As Integer = 0
            Dim wRetorno As String

            ' Second pass: only the key is re-read, since the batch checks the situação itself on
            ' the server.
            For Each Linha As DataGridViewRow In DvwQrus.SelectedRows
                wPrestador = FInteiro(DvwQrus("prestador", Linha.Index).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", Linha.Index).Value)
                wQru = FInteiro(DvwQrus("qru", Linha.Index).Value)

                ' wUpdate is a form-level field that QtaBtn also writes; each iteration overwrites
                ' it with the batch for this row.
                wUpdate = String.Format(qrypattern, vbNewLine,
                                        FSqlNumeric(wPrestador, ",", True),
                                        FSqlNumeric(wTipoQru, ",", True),
                                        FSqlNumeric(wQru, ",", True),
                                        FSqlStr(wpLogin, True, ","))

                wRetorno = FTexto(FSqlExecuteScalar(wUpdate), 0)

                ' An empty result means the update and its TB_OCR record were committed, so the
                ' row's cells are set to the same values instead of reloading the grid.
                If wRetorno = "" Then

                    DvwQrus("emitente", Linha.Index).Value = wPrestador
                    DvwQrus("tipo bol", Linha.Index).Value = wTipoQru
                    DvwQrus("boleto", Linha.Index).Value = wQru
                    DvwQrus("forma pagto", Linha.Index).Value = 8      '8=Eletrônico Depositado
                    DvwQrus("situação", Linha.Index).Value = 3         '3=Depositada

                    Executou += 1

                Else

                    ' Server messages already end with CR LF, so each failed ride lands on its own
                    ' line.
                    ListaErros &= wRetorno
                    NaoExecutou += 1

                End If

            Next

            ' Clearing the selection keeps a second click from resending the same rows.
            DvwQrus.ClearSelection()

            StatusTxt.Text = ""

            ' Example: 2 successes and 1 failure give "Reativadas: 2 / Não reativada: 1"; with no
            ' successes the " / " separator is left out.
            If Executou > 0 Then
                StatusTxt.Text = $"Reativada{If(Executou > 1, "s", "")}: {Executou}"
            End If

            If NaoExecutou > 0 Then
                StatusTxt.Text &= $"{If(Executou = 0, "", " / ")}Não reativada{If(NaoExecutou > 1, "s", "")}: {NaoExecutou}"
            End If

            ' Background colour: Window when nothing was counted, Tomato for failures only,
            ' LightGreen for successes only, Yellow for a mix, so 2 and 1 shows Yellow.
            FTxtTextoCor(StatusTxt, StatusTxt.Text, If(Executou = 0,
                                                       If(NaoExecutou = 0,
                                                          SystemColors.Window,
                                                          Color.Tomato),
                                                       If(NaoExecutou = 0,
                                                          Color.LightGreen,
                                                          Color.Yellow
                                                         )), True)

            ' Shows the server-side failures after the counts are displayed.
            FSemErrosAlertas(ListaErros, "")

        Catch ex As Exception
            ' An exception ends the loop partway; rides already processed keep their changes,
            ' because each batch commits on its own.
            FErro(ex, Me, "")
        End Try

        FFrmDefault(Me, False)

    End Sub


    ''' <summary>
    ''' Sets selected rides to situação 1 and clears their deposit date and deposit user in TB_CRF.
    ''' </summary>
    Private Sub QtaBtn_Click(sender As Object, e As EventArgs) Handles QtaBtn.Click

        ' Same shape as the reactivation batch, but it accepts situação 0 or 2 (a NULL counts as
        ' 0), or 3 or 4 with no deposit (a NULL deposit counts as 0). The occurrence records the
        ' old value, e.g. "Situação alterada de 2 para 1 (QTA)".
        Dim qrypattern As String =
            "begin try{0}" &
            "    begin tran{0}" &
            "        declare @Prestador   int={1}{0}" &
            "                @TipoQru     tinyint={2}{0}" &
            "                @Qru         bigint={3}{0}" &
            "                @AlteradoPor varchar(50)={4}{0}" &
            "                @AlteradoEm  datetime=SysDateTime(),{0}" &
            "                @Deposito    int,{0}" &
            "                @Situacao    tinyint,{0}" &
            "                @Tabela      varchar(64),{0}" &
            "                @Chave       varchar(256),{0}" &
            "                @Ocorrencia  varchar(max),{0}" &
            "                @DadosQru    varchar(max),{0}" &
            "                @Status      varchar(max)=''{0}{0}" &
            "        set @DadosQru=ltrim(str(@Prestador))+' '+ltrim(str(@TipoQru))+' '+ltrim(str(@Qru))+char(13)+char(10){0}{0}" &
            "        if exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru){0}" &
            "            begin{0}" &
            "                select @Deposito=CrfDeposito, @Situacao=CrfSituacao from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
            "                if IsNull(@Situacao,0) in (0, 2) or (@Situacao in (3,4) and isnull(@Deposito,0)=0){0}" &
            "                    begin{0}" &
            "                        update TB_CRF set CrfDthrDeposito=NULL, CrfUsuarioDep=NULL, CrfSituacao=1 where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
            "                        set @Tabela='TB_CRF'{0}" &
            "                        set @Chave=ltrim(str(@Prestador))+'|'+ltrim(str(@TipoQru))+'|'+ltrim(str(@Qru)){0}" &
            "                        set @Ocorrencia='Situação alterada de '+ltrim(str(IsNull(@Situacao,0)))+' para 1 (QTA)'{0}" &
            "                        insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" &
            "                               values (@Tabela, @Chave, @AlteradoEm, @AlteradoPor, @Ocorrencia){0}" &
            "                    end{0}" &
            "                else{0}" &
            "                    set @Status='Alteração não permitida / QRU '+@DadosQru{0}" &
            "            end{0}" &
            "        else{0}" &
            "            set @Status='Corrida não localizada / QRU '+@DadosQru{0}{0}" &
            "        select @Status{0}" &
            "        commit tran{0}" &
            "end try{0}{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Não foi possível realizar a alteração / QRU '+@DadosQru{0}" &
            "end catch{0}"

        ' Unlike reactivation, only the permission check guards this handler; there is no feature
        ' flag.
        If Not PodeCancelarCorridas Then
            Exit Sub
        End If

        Dim ListaErros As String = ""

        Try

            If DvwQrus.SelectedRows.Count = 0 Then
                FMsg("Selecione a linha com a(s) corrida(s) a ser(em) cancelada(s)", MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim wPrestador As Integer
            Dim wTipoQru As Integer
            Dim wQru As Long
            Dim wDeposito As Integer
            Dim wSituacao As Integer

            For Each Linha As DataGridViewRow In DvwQrus.SelectedRows
                wPrestador = FInteiro(DvwQrus("prestador", Linha.Index).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", Linha.Index).Value)
                wQru = FInteiro(DvwQrus("qru", Linha.Index).Value)
                wDeposito = FInteiro(DvwQrus("depósito", Linha.Index).Value)
                wSituacao = FInteiro(DvwQrus("situação", Linha.Index).Value)
                ' Client-side version of the SQL rule. For example, a Depositada row with depósito
                ' 0 passes, while the same row with depósito 15 is listed as not permitted.
                If Not {ECrfSituacao.EmAberto, ECrfSituacao.Finalizada}.Contains(wSituacao) And Not ({ECrfSituacao.Depositada, ECrfSituacao.NaoFaturar}.Contains(wSituacao) And wDeposito = 0) Then
                    ListaErros &= String.Format("Alteração não permitida / QRU {1} {2} {3}{0}", vbNewLine, wPrestador, wTipoQru, wQru)
                End If
            Next

            ' Any row failing the rule stops the batch pass, so no ride of the selection is
            ' changed.
            If Not FSemErrosAlertas(ListaErros, "") Then
                Exit Sub
            End If

            FFrmWait(Me)

            Dim Exec As Integer = 0
            Dim NaoExec As Integer = 0
            Dim wRetorno As String

            For Each Linha As DataGridViewRow In DvwQrus.SelectedRows
                wPrestador = FInteiro(DvwQrus("prestador", Linha.Index).Value)
                wTipoQru = FInteiro(DvwQrus("tipo QRU", Linha.Index).Value)
                wQru = FInteiro(DvwQrus("qru", Linha.Index).Value)
                wDeposito = FInteiro(DvwQrus("depósito", Linha.Index).Value)
                wSituacao = FInteiro(DvwQrus("situação", Linha.Index).Value)
                wUpdate = String.Format(qrypattern, vbNewLine,
                                        FSqlNumeric(wPrestador, ",", True),
                                        FSqlNumeric(wTipoQru, ",", True),
                                        FSqlNumeric(wQru, ",", True),
                                        FSqlStr(wpLogin, True, ","))
                ' The returned text is appended as is; an empty result adds nothing to ListaErros.
                wRetorno = FSqlExecuteScalar(wUpdate)
                ListaErros &= wRetorno
                If wRetorno = "" Then
                    ' Mirrors CrfSituacao=1 from the batch so the grid matches without reloading.
                    DvwQrus("situação", Linha.Index).Value = 1      'Cancelada
                End If
                If wRetorno = "" Then
                    Exec += 1
                End If
                If wRetorno <> "" Then
                    NaoExec += 1
                End If
            Next

            ' Same status reporting as reactivation, with "Cancelada" wording and the same colour
            ' rule.
            DvwQrus.ClearSelection()

            StatusTxt.Text = ""

            If Exec > 0 Then
                StatusTxt.Text = $"Cancelada{If(Exec > 1, "s", "")}: {Exec}"
            End If

            If NaoExec > 0 Then
                StatusTxt.Text &= $"{If(Exec = 0, "", " / ")}Não cancelada{If(NaoExec > 1, "s", "")}: {NaoExec}"
            End If

            FTxtTextoCor(StatusTxt, StatusTxt.Text, If(Exec = 0,
                                                       If(NaoExec = 0,
                                                          SystemColors.Window,
                                                          Color.Tomato),
                                                       If(NaoExec = 0,
                                                          Color.LightGreen,
                                                          Color.Yellow
                                                         )),
                                True)

            FSemErrosAlertas(ListaErros, "")

        Catch ex As Exception
            ' Rides already processed before an exception keep their committed changes.
            FErro(ex, Me, "")
        End Try

        FFrmDefault(Me, False)

    End Sub

    ''' <summary>
    ''' Both value buttons share one routine; the mode string selects the column and the field.
    ''' </summary>
    Private Sub ValoresQruBtn_Click(sender As Object, e As EventArgs) Handles ValoresQruBtn.Click
        AlterarValoresQru_e_ValoresMot("QRU")
    End Sub

    Private Sub ValoresMotBtn_Click(sender As Object, e As EventArgs) Handles ValoresMotBtn.Click
        AlterarValoresQru_e_ValoresMot("MOT")
    End Sub

    ''' <summary>
    ''' Summary by contract of the period's rides of the contracts that pay a commission (CldPcCom),
    ''' with each one's commission. A double-click on a contract lists its rides: the
    ''' cComissionadasTag branch of DvwResumo_CellDoubleClick, which adds the contract to wWhere.
    ''' </summary>
    Private Sub ComissionadasBtn_Click(sender As Object, e As EventArgs) Handles ComissionadasBtn.Click
        Try
            ' Hides the ride grids and the value buttons, since the value routine works on
            ' DvwQrus, which is not shown here.
            DvwQrus.Visible = False : DvwFormaPagto.Visible = False : DvwQrusDepositos.Visible = False : DvwResumoDepositos.Visible = False
            ValoresQruBtn.Visible = False : ValoresMotBtn.Visible = False
            ' wWhere is a form-level field reused by the double-click handler. SituacaoCbx index 7
            ' means situação 2 or higher; any other index is compared directly, e.g. index 3 gives
            ' " and CrfSituacao=3".
            wWhere = $"       where {FPkrPeriodo("CrfData", DataDePkr, DataAtePkr)}{If(SituacaoCbx.SelectedIndex = 7, " and CrfSituacao>=2", $" and CrfSituacao={SituacaoCbx.SelectedIndex}")} and CrfContrato in (select CldContrato from TB_CLD where CldPcCom>0){vbCrLf}"
            ' The commission is rounded per contract on the summed value, e.g. 1000.00 at 7.5
            ' gives 75.00. The tag carries the period as dd.MM.yyyy dates.
            FDvwFill(DvwResumo, $"select CrfContrato[contrato], count(1)[quant], sum(CrfVrCorrida)[valor], CldNomeFantasia[empresa], CldPcCom[% comissão], round(sum(CrfVrCorrida)*CldPcCom/100, 2)[comissão] from TB_CRF{vbCrLf}" &
                                $"       left join TB_CLD on CldContrato=CrfContrato{vbCrLf}{wWhere}       group by CrfContrato, CldNomeFantasia, CldPcCom{vbCrLf}       order by CrfContrato",
                     "I|I|V║75|T|V|V", "Nenhuma corrida comissionada encontrada", $"{cComissionadasTag}.no.periodo.de.{Format(DataDePkr.Value, "dd.MM.yyyy")}.a.{Format(DataAtePkr.Value, "dd.MM.yyyy")}")
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' The period's rides deposited in an RD (1 to 999999, as AlterarPrefixoQru counts them): the
    ''' number of rides and value of each RD (DvwResumoDepositos) and the rides, RD by RD
    ''' (DvwQrusDepositos).
    ''' </summary>
    Private Sub QrusPorDepositoBtn_Click(sender As Object, e As EventArgs) Handles QrusPorDepositoBtn.Click
        ' The period goes in as @De/@Ate parameters with the time part dropped, and deposits are
        ' limited to numbers 1 to 999999.
        Dim wWhereDepositos As String = $"       where CrfData between @De and @Ate and CrfDeposito between 1 and 999999{vbCrLf}"
        Try
            DvwResumo.Visible = False : DvwQrus.Visible = False : DvwFormaPagto.Visible = False
            ' The ride grid is only filled when the summary fill returns True; it reuses
            ' SelectQrus with this filter and an order by deposit, date and start.
            If FDvwFillParametros(DvwResumoDepositos, $"select CrfDeposito[depósito], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF{vbCrLf}{wWhereDepositos}       group by CrfDeposito{vbCrLf}       order by CrfDeposito",
                                  "Nenhuma corrida depositada encontrada", "@De", DataDePkr.Value.Date, "@Ate", DataAtePkr.Value.Date) Then
                FDvwFillParametros(DvwQrusDepositos, String.Format(SelectQrus, vbCrLf, "", wWhereDepositos, "CrfDeposito, CrfData, CrfInicio"), "", "@De", DataDePkr.Value.Date, "@Ate", DataAtePkr.Value.Date)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks one new value and writes it to the selected rides of the list (all of them when none is
    ''' selected): "QRU" sets the ride's QRU value (CrfVrQruOrigem), "MOT" the driver's value
    ''' (CrfVrMotorista).
    ''' </summary>
    Private Sub AlterarValoresQru_e_ValoresMot(ByVal wModo As String)
        ' The MOT column name differs only in case, depending on wOrdemDasColunasNaConsulta being
        ' 1.
        Dim wColuna As String = If(wModo = "QRU", "vr.qru", If(wOrdemDasColunasNaConsulta = 1, "valor mot", "valor MOT"))
        Dim wCampo As String = If(wModo = "QRU", "CrfVrQruOrigem", "CrfVrMotorista")
        Try
            ' With no selection every row is selected, so the count in the prompt covers the whole
            ' list.
            If DvwQrus.SelectedRows.Count = 0 Then FDvwSelectAll(DvwQrus)
            Dim wNovoValor As String = InputBox($"Novo valor {wModo} para {DvwQrus.SelectedRows.Count} corrida(s):", wpProjeto)
            ' An empty answer, including Cancel on InputBox, leaves without changes.
            If wNovoValor = "" Then Exit Sub
            If Not FValorValido(wNovoValor, 9, 2, False, False) Then
                FMsg("Valor incorreto ou não informado", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            For Each Row As DataGridViewRow In DvwQrus.SelectedRows
                ' Only one of two fixed field names is put into the text; the values go in as
                ' parameters. Unlike the situação handlers, there is no transaction and no TB_OCR
                ' record, and each row is updated separately, so an exception leaves earlier rows
                ' already changed.
                Using wCommand As New SqlClient.SqlCommand($"update TB_CRF set {wCampo}=@Valor where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru", JalviRenSql.Connection)
                    wCommand.Parameters.AddWithValue("@Valor", CDec(wNovoValor))
                    wCommand.Parameters.AddWithValue("@Prestador", FInteiro(Row.Cells("prestador").Value))
                    wCommand.Parameters.AddWithValue("@TipoQru", FInteiro(Row.Cells("tipo QRU").Value))
                    wCommand.Parameters.AddWithValue("@Qru", FInteiro(Row.Cells("qru").Value))
                    ' The cell is updated only when the update matched a row in TB_CRF.
                    If wCommand.ExecuteNonQuery > 0 Then Row.Cells(wColuna).Value = CDec(wNovoValor)
                End Using
            Next
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
