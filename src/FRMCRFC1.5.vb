' Partial form code that edits one record held in cCRF, using the contract settings in cCLD and,
' when needed, the registry entry in cMTR. ExibirOuOcultarCampos shows, hides, labels and locks
' the edit controls from those objects. GravarBtn_Click relies on that visibility: hidden fields
' are blanked before saving. It then sends one SQL batch that updates the row only if it still
' holds the values read earlier, logs the change text, and copies the new values into the DvwQrus
' row at wRowIndex. LiberarDepositoTxt_DoubleClick releases the deposit and then redisplays the
' record.
Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    Private Sub ExibirOuOcultarCampos()
        ' The name field is filled from the contract and locked further down, so it always shows
        ' the contract's name rather than user input.
        NovoNomeTxt.Text = cCLD.NomeFantasia
        ' A contract setting of 3 hides the field entirely; any other value shows it.
        If cCLD.Voucher = 3 Then
            NovoVoucherLbl.Visible = False
            NovoVoucherTxt.Visible = False
        Else
            NovoVoucherLbl.Visible = True
            NovoVoucherTxt.Visible = True
            ' The Tag is a comma-separated descriptor whose third field is "1" only when the
            ' setting equals 1. For example, a setting of 2 shows the voucher box but writes "0"
            ' there.
            NovoVoucherTxt.Tag = String.Format("voucher,I,{0},9999999999999999", If(cCLD.Voucher = 1, "1", "0"))
        End If
        ' Follows the same 3 / 1 / other scheme as the voucher, but with a text field of up to 25
        ' characters.
        If cCLD.Matricula = 3 Then
            NovaMatriculaLbl.Visible = False
            NovaMatriculaTxt.Visible = False
        Else
            ' When the contract gives no title, the label falls back to the default caption.
            FLblTexto(NovaMatriculaLbl, If(cCLD.MatricTitulo = "", "Matrícula", cCLD.MatricTitulo), ":")
            NovaMatriculaLbl.Visible = True
            NovaMatriculaTxt.Visible = True
            NovaMatriculaTxt.Tag = String.Format("matrícula,T,{0},25", If(cCLD.Matricula = 1, "1", "0"))
        End If
        ' For cost centre and both extra fields, an empty contract title hides the field. A
        ' non-empty title becomes both the label and the first field of the Tag, with the third
        ' field taken from the matching Obrigatorio flag.
        If cCLD.CcTitulo = "" Then
            NovoCcLbl.Visible = False
            NovoCcTxt.Visible = False
        Else
            FLblTexto(NovoCcLbl, If(cCLD.CcTitulo = "", "Centro de Custo", cCLD.CcTitulo), ":")
            NovoCcLbl.Visible = True
            NovoCcTxt.Visible = True
            NovoCcTxt.Tag = String.Format("{0},T,{1},25", If(cCLD.CcTitulo = "", "Centro de Custo", cCLD.CcTitulo), If(cCLD.CcObrigatorio, "1", "0"))
        End If
        If cCLD.Extra1Titulo = "" Then
            NovoExtra1Lbl.Visible = False
            NovoExtra1Txt.Visible = False
        Else
            FLblTexto(NovoExtra1Lbl, If(cCLD.Extra1Titulo = "", "Extra 1", cCLD.Extra1Titulo), ":")
            NovoExtra1Lbl.Visible = True
            NovoExtra1Txt.Visible = True
            NovoExtra1Txt.Tag = String.Format("{0},T,{1},100", If(cCLD.Extra1Titulo = "", "Extra 1", cCLD.Extra1Titulo), If(cCLD.Extra1Obrigatorio, "1", "0"))
        End If
        If cCLD.Extra2Titulo = "" Then
            NovoExtra2Lbl.Visible = False
            NovoExtra2Txt.Visible = False
        Else
            FLblTexto(NovoExtra2Lbl, If(cCLD.Extra2Titulo = "", "Extra 2", cCLD.Extra2Titulo), ":")
            NovoExtra2Lbl.Visible = True
            NovoExtra2Txt.Visible = True
            NovoExtra2Txt.Tag = String.Format("{0},T,{1},100", If(cCLD.Extra2Titulo = "", "Extra 2", cCLD.Extra2Titulo), If(cCLD.Extra2Obrigatorio, "1", "0"))
        End If
        ' Prefix and contract are locked once the record has a positive deposit (prefix) or any
        ' non-zero invoice (contract).
        FTxtReadOnly(NovoPrefixoTxt, cCRF.Deposito > 0, False, True, True, True)
        FTxtReadOnly(NovoContratoTxt, cCRF.Fatura <> 0, False, True, True, True)
        FTxtReadOnly(NovoNomeTxt, True, False, True, True, True)
        ' The fare stays editable only with no deposit, no invoice, and at least one of the two
        ' fare permissions.
        FTxtReadOnly(NovoVrCorridaTxt, cCRF.Deposito > 0 Or cCRF.Fatura <> 0 Or (Not (PodeAlterarValorDeCorridas Or PodeAlterarValorDeCorridasDeConveniadasSemTransbordo)), False, True, True, True)
        FCbxReadOnly(NovaFormaPagtoCbx, cCRF.Deposito > 0 Or cCRF.Fatura <> 0 Or (Not PodeAlterarFormaDePagamento), False)
        ' The matrícula refresh option is enabled and pre-ticked only while there is no deposit;
        ' with a deposit it is both unticked and disabled.
        AtualizarMatriculaChk.Enabled = cCRF.Deposito <= 0
        AtualizarMatriculaChk.Checked = cCRF.Deposito <= 0
    End Sub

    Private Sub LiberarDepositoTxt_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LiberarDepositoTxt.DoubleClick
        Try
            ' An already released deposit is ignored. The screen is reloaded only when
            ' CRF.LiberarDeposito reports success.
            If Not cCRF.DepositoLiberado Then
                If CRF.LiberarDeposito(cCRF) Then ExibirDadosDaQru()
            End If
        Catch x As Exception
            ' Any failure is passed to FErro with this form as owner instead of propagating out of
            ' the event handler.
            FErro(x, Me, "")
        End Try
    End Sub

    Private Sub GravarBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GravarBtn.Click
        wUpdate = "begin try{0}    begin tran{0}        declare @Prestador         int           = {1}{0}                @TipoQru           tinyint       = {2}{0}                @Qru               int           = {3}{0}                @Situacao          tinyint       = {4}{0}                @Deposito          int           = {5}{0}                @Fatura            int           = {6}{0}                @Prefixo           smallint      = {7}{0}                @Unidade           int           = {8}{0}                @Contrato          int           = {9}{0}                @Voucher           bigint        = {10}{0}                @FormaPagto        tinyint       = {11}{0}                @NovoPrefixo       smallint      = {12}{0}                @NovaUnidade       int           = {13}{0}                @NovoContrato      int           = {14}{0}                @NovoVoucher       bigint        = {15}{0}                @NovaMatricula     varchar(25)   = {16}{0}                @NovoCc            varchar(25)   = {17}{0}                @NovoUsuario       varchar(60)   = {18}{0}                @NovaOrigem        varchar(80)   = {19}{0}                @NovoDestino       varchar(80)   = {20}{0}                @NovoExtra1        varchar(100)  = {21}{0}                @NovoExtra2        varchar(100)  = {22}{0}                @NovoVrCorrida     numeric(12,2) = {23}{0}                @NovaFormaPagto    tinyint       = {24}{0}                @NovoVrDescontoMot numeric(12,2) = {25}{0}                @NovoVrDescontoCli numeric(12,2) = {26}{0}                @Usuario           varchar(50)   = {27}{0}                @Ocorrencia        varchar(max)  = {28}{0}                @Tabela            varchar(64)   = 'TB_CRF',{0}                @Chave             varchar(256),{0}                @DataHora          datetime      = SysDateTime(),{0}                @Status            varchar(max)  = ''{0}{0}        set @Chave=ltrim(str(@Prestador))+'|'+ltrim(str(@TipoQru))+'|'+ltrim(str(@Qru)){0}{0}        update TB_CRF set CrfPrefixo=@NovoPrefixo, CrfUnidade=@NovaUnidade, CrfContrato=@NovoContrato, CrfVoucher=@NovoVoucher, CrfMatricula=@NovaMatricula,{0}                          CrfCc=@NovoCc, CrfUsuario=@NovoUsuario, CrfOrigem=@NovaOrigem, CrfDestino=@NovoDestino, CrfExtra1=@NovoExtra1, CrfExtra2=@NovoExtra2,{0}                          CrfVrCorrida=@NovoVrCorrida, CrfVrDesconto=@NovoVrDescontoMot, CrfVrDescontoMot=@NovoVrDescontoMot, CrfVrDescontoCli=@NovoVrDescontoCli,{0}                          CrfVrQruOrigem=@NovoVrCorrida, CrfFormaPagto=@NovaFormaPagto{0}               where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfSituacao=@Situacao and IsNull(CrfDeposito,0)=IsNull(@Deposito,0) and{0}                     IsNull(CrfFatura,0)=IsNull(@Fatura,0) and IsNull(CrfPrefixo,0)=@Prefixo and IsNull(CrfUnidade,0)=IsNull(@Unidade,0) and{0}                     IsNull(CrfContrato,0)=IsNull(@Contrato,0) and IsNull(CrfVoucher,0)=IsNull(@Voucher,0) and IsNull(CrfFormaPagto,0)=IsNull(@FormaPagto,0){0}{0}        if @@RowCount>0{0}           insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@Tabela, @Chave, @DataHora, @Usuario, @Ocorrencia){0}        else{0}           set @Status='Alteração não realizada (corrida alterada em outro computador)'{0}{0}        commit tran{0}        select @Status[status]{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível realizar a alteração'[status]{0}end catch{0}"
        Try
            Dim Txts() As TextBox = {NovoPrefixoTxt, NovoContratoTxt, NovoVoucherTxt, NovaMatriculaTxt, NovoCcTxt, NovoUsuarioTxt, NovaOrigemTxt, NovoDestinoTxt, NovoExtra1Txt, NovoExtra2Txt, NovoVrCorridaTxt}
            Dim Combo() As ComboBox = {NovaFormaPagtoCbx}
            ' Or does not short-circuit, so both the text box and combo box checks always run
            ' before the early exit.
            If Not FTxtCorretos(Txts, True) Or Not FCbxCorretos(Combo, True) Then Exit Sub

            ' Blank or non-numeric prefix and contract become values the <= 0 checks below reject.
            wNovoPrefixo = CInt(Funções.FInteiro(NovoPrefixoTxt.Text))
            wNovaUnidade = cCRF.Unidade
            wNovoContrato = CInt(Funções.FInteiro(NovoContratoTxt.Text))
            wNovoVoucher = Funções.FInteiro(NovoVoucherTxt.Text)
            wNovaMatricula = NovaMatriculaTxt.Text
            wNovoCc = NovoCcTxt.Text
            wNovoUsuario = NovoUsuarioTxt.Text
            wNovaOrigem = NovaOrigemTxt.Text
            wNovoDestino = NovoDestinoTxt.Text
            wNovoExtra1 = NovoExtra1Txt.Text
            wNovoExtra2 = NovoExtra2Txt.Text
            ' CDec throws on text that is not a number, so a bad fare ends in the Catch and FErro
            ' rather than in wErros.
            wNovoVrCorrida = CDec(NovoVrCorridaTxt.Text)
            wNovaFormaPagto = NovaFormaPagtoCbx.SelectedIndex

            Dim wErros As String = ""
            Dim wSqlNovoVrDescontoMot As String
            Dim wSqlNovoVrDescontoCli As String

            If wNovoPrefixo <= 0 Then wErros &= "Prefixo incorreto{0}"
            If wNovoContrato <= 0 Then wErros &= "Contrato incorreto{0}"
            ' Situation 1 must carry no value, and situation 2 or higher must carry a positive
            ' one. For example, a fare of 0 with situation 2 is refused.
            If wNovoVrCorrida <= 0 And cCRF.Situacao >= 2 Then wErros &= "Valor não informado{0}"
            If wNovoVrCorrida > 0 And cCRF.Situacao = 1 Then wErros &= "QTA não deve ter valor{0}"
            If wNovaFormaPagto <= 0 Then wErros &= "Forma de pagamento incorreta{0}"

            ' The registry is read when the prefix changes, or when the refresh box is ticked even
            ' if the prefix is unchanged. Only Prestador 1 does a real lookup and takes the unit
            ' from it; others get an empty MTR and keep the old unit.
            If wNovoPrefixo > 0 And (wNovoPrefixo <> cCRF.Prefixo Or AtualizarMatriculaChk.Checked) Then
                If cCRF.Prestador = 1 Then
                    cMTR = New MTR(Str(wNovoPrefixo))
                    If cMTR.StatusLeitura = 0 Then wErros &= "Prefixo inexistente{0}"
                    wNovaUnidade = cMTR.Matricula
                Else
                    cMTR = New MTR()
                End If
            End If
            If wNovoContrato > 0 And wNovoContrato <> cCRF.Contrato Then
                ' cCLD is replaced at this point, before the remaining checks. The new contract
                ' object stays in place even if the save is later refused.
                cCLD = New CLD(wNovoContrato)
                If cCLD.StatusLeitura = 0 Then wErros &= "Contrato inexistente{0}"
            End If
            ' Both discounts come from database functions evaluated for this record against the
            ' new contract, so a contract change can alter them.
            wSqlNovoVrDescontoMot = String.Format("select dbo.fNovoVrDescontoMot({0}, {1}, {2}, {3})", cCRF.Prestador, cCRF.TipoQru, cCRF.Qru, wNovoContrato)
            wSqlNovoVrDescontoCli = String.Format("select dbo.fNovoVrDescontoCli({0}, {1}, {2}, {3})", cCRF.Prestador, cCRF.TipoQru, cCRF.Qru, wNovoContrato)
            wNovoVrDescontoMot = Funções.Fdecimal(FSqlExecuteScalar(wSqlNovoVrDescontoMot))
            wNovoVrDescontoCli = Funções.Fdecimal(FSqlExecuteScalar(wSqlNovoVrDescontoCli))
            ' With a deposit present, any change in the motorista discount blocks the whole edit.
            If cCRF.Deposito > 0 And cCRF.VrDescontoMot <> wNovoVrDescontoMot Then wErros &= "Alteração não permitida pois{0}causará variação no desc.MOT{0}"
            If cCRF.Fatura > 0 And cCRF.Contrato <> wNovoContrato Then wErros &= "Não é permitido alterar o contrato de corrida faturada{0}"

            If FSemErrosAlertas(wErros, "") Then
                ' A single-line If runs every statement after Then, so hidden fields are both
                ' blanked and re-read. This stops stale text in an invisible box from being saved.
                If Not NovoVoucherTxt.Visible Then NovoVoucherTxt.Text = "" : wNovoVoucher = Funções.FInteiro(NovoVoucherTxt.Text)
                If Not NovaMatriculaTxt.Visible Then NovaMatriculaTxt.Text = "" : wNovaMatricula = NovaMatriculaTxt.Text
                If Not NovoCcTxt.Visible Then NovoCcTxt.Text = "" : wNovoCc = NovoCcTxt.Text
                If Not NovoExtra1Txt.Visible Then NovoExtra1Txt.Text = "" : wNovoExtra1 = NovoExtra1Txt.Text
                If Not NovoExtra2Txt.Visible Then NovoExtra2Txt.Text = "" : wNovoExtra2 = NovoExtra2Txt.Text
                wAlteracoes = ""
                wAlteracoes &= If(wNovoPrefixo = cCRF.Prefixo, "", String.Format("Prefixo alterado de {1} para {2}{0}", vbNewLine, cCRF.Prefixo, wNovoPrefixo))
                wAlteracoes &= If(wNovaUnidade = cCRF.Unidade, "", String.Format("Matrícula unidade alterado de {1} para {2}{0}", vbNewLine, cCRF.Unidade, wNovaUnidade))
                wAlteracoes &= If(wNovoContrato = cCRF.Contrato, "", String.Format("Contrato alterado de {1} para {2}{0}", vbNewLine, cCRF.Contrato, wNovoContrato))
                wAlteracoes &= If(wNovoVoucher = cCRF.Voucher, "", String.Format("Voucher alterado de {1} para {2}{0}", vbNewLine, cCRF.Voucher, wNovoVoucher))
                wAlteracoes &= If(wNovaMatricula = cCRF.Matricula, "", String.Format("Matrícula alterada de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Matricula, wNovaMatricula))
                wAlteracoes &= If(wNovoCc = cCRF.Cc, "", String.Format("CC alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Cc, wNovoCc))
                wAlteracoes &= If(wNovoUsuario = cCRF.Usuario, "", String.Format("Usuário alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Usuario, wNovoUsuario))
                wAlteracoes &= If(wNovaOrigem = cCRF.Origem, "", String.Format("Origem alterada de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Origem, wNovaOrigem))
                wAlteracoes &= If(wNovoDestino = cCRF.Destino, "", String.Format("Destino alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Destino, wNovoDestino))
                wAlteracoes &= If(wNovoExtra1 = cCRF.Extra1, "", String.Format("Extra 1 alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Extra1, wNovoExtra1))
                wAlteracoes &= If(wNovoExtra2 = cCRF.Extra2, "", String.Format("Extra 2 alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.Extra2, wNovoExtra2))
                wAlteracoes &= If(wNovoVrCorrida = cCRF.VrCorrida, "", String.Format("Valor alterado de ""{1}"" para ""{2}""{0}", vbNewLine, cCRF.VrCorrida, wNovoVrCorrida))
                wAlteracoes &= If(wNovaFormaPagto = cCRF.FormaPagto, "", String.Format("Forma de pagamento alterado de {1} para {2}{0}", vbNewLine, cCRF.FormaPagto, wNovaFormaPagto))
                If wAlteracoes <> "" Then
                    ' The old values fill the WHERE parameters and the new values fill the SET
                    ' parameters. Adding a column means keeping this argument list and the declare
                    ' list in the same order.
                    wUpdate = String.Format(wUpdate, vbNewLine, Funções.FSqlNumeric(cCRF.Prestador, ",", True), Funções.FSqlNumeric(cCRF.TipoQru, ",", True), Funções.FSqlNumeric(cCRF.Qru, ",", True), _
                                            Funções.FSqlNumeric(cCRF.Situacao, ",", False), Funções.FSqlNumeric(cCRF.Deposito, ",", True), Funções.FSqlNumeric(cCRF.Fatura, ",", True), Funções.FSqlNumeric(cCRF.Prefixo, ",", False), Funções.FSqlNumeric(cCRF.Unidade, ",", False), Funções.FSqlNumeric(cCRF.Contrato, ",", True), _
                                            Funções.FSqlNumeric(cCRF.Voucher, ",", True), Funções.FSqlNumeric(cCRF.FormaPagto, ",", True), Funções.FSqlNumeric(wNovoPrefixo, ",", True), Funções.FSqlNumeric(wNovaUnidade, ",", True), Funções.FSqlNumeric(wNovoContrato, ",", True), _
                                            Funções.FSqlNumeric(wNovoVoucher, ",", True), FSqlStr(wNovaMatricula, True, ","), FSqlStr(wNovoCc, True, ","), FSqlStr(wNovoUsuario, True, ","), FSqlStr(wNovaOrigem, True, ","), FSqlStr(wNovoDestino, True, ","), FSqlStr(wNovoExtra1, True, ","), FSqlStr(wNovoExtra2, True, ","), _
                                            Funções.FSqlNumeric(wNovoVrCorrida, ",", False), Funções.FSqlNumeric(wNovaFormaPagto, ",", True), Funções.FSqlNumeric(wNovoVrDescontoMot, ",", True), Funções.FSqlNumeric(wNovoVrDescontoCli, ",", True), FSqlStr(Publico.wpLogin, True, ","), FSqlStr(wAlteracoes, True, ","))
                    ' The batch returns one status column. FTexto turns it into text, and an empty
                    ' string lets FSemErrosAlertas pass.
                    wStatus = Funções.FTexto(FSqlExecuteScalar(wUpdate), 0)
                    If FSemErrosAlertas(wStatus, "") Then
                        ' The grid row is patched in place instead of being reloaded. Both "valor"
                        ' and "vr.qru" take the new fare, matching how the update sets
                        ' CrfVrCorrida and CrfVrQruOrigem.
                        DvwQrus.Item("prefixo", wRowIndex).Value = wNovoPrefixo
                        DvwQrus.Item("unidade", wRowIndex).Value = wNovaUnidade
                        DvwQrus.Item("contrato", wRowIndex).Value = wNovoContrato
                        DvwQrus.Item("voucher", wRowIndex).Value = wNovoVoucher
                        DvwQrus.Item("matrícula", wRowIndex).Value = wNovaMatricula
                        DvwQrus.Item("cc", wRowIndex).Value = wNovoCc
                        DvwQrus.Item("usuário", wRowIndex).Value = wNovoUsuario
                        DvwQrus.Item("origem", wRowIndex).Value = wNovaOrigem
                        DvwQrus.Item("destino", wRowIndex).Value = wNovoDestino
                        DvwQrus.Item("extra1", wRowIndex).Value = wNovoExtra1
                        DvwQrus.Item("extra2", wRowIndex).Value = wNovoExtra2
                        DvwQrus.Item("valor", wRowIndex).Value = wNovoVrCorrida
                        DvwQrus.Item("vr.qru", wRowIndex).Value = wNovoVrCorrida
                        DvwQrus.Item("forma pagto", wRowIndex).Value = wNovaFormaPagto
                        ' When the solicitante column is imported, it mirrors Extra 1.
                        If ImportarSolicitante Then DvwQrus.Item("solicitante", wRowIndex).Value = wNovoExtra1
                        DvwQrus.Refresh()
                    End If
                End If
                ' The edit panel closes whenever validation passed, even if nothing changed or the
                ' update reported a conflict. On validation errors, the panel stays open for
                ' correction.
                DvwResumo.Visible = wDvwResumoVisible
                DadosCorridaGbx.Visible = False
                DvwFormaPagto.Visible = False
                DvwQrus.Visible = True
                PesquisarBtn.Enabled = True
                Me.AcceptButton = PesquisarBtn
            End If
        Catch x As Exception
            FErro(x, Me, "")
        End Try
    End Sub

End Class
