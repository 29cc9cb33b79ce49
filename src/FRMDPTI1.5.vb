Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Resets the informed totals, fills invoice defaults for contract depositors and appends one
    ''' message per failed check to wErro, each ending in a "{0}" placeholder. Only when no error
    ''' was found does it load cDPT and the w totals and check the quantity/value pairs. The result
    ''' comes from FSemErrosAlertas, and an exception gives False through FErro.
    ''' </summary>
    Private Function FCamposValidosDpt() As Boolean
        'Validar campos e se ok, cálculos e montagens para gravação
        wQtBoletosInf = 0
        wVrBoletosInf = 0
        wQtWappaInf = 0
        wVrWappaInf = 0
        wVrDepositoInf = 0
        Dim wOk As Boolean = False
        wAlerta = ""
        wErro = ""
        Try
            ' For depositor type 2 (contract), blank invoice fields get defaults: the number
            ' becomes "1" when FInteiro reads 0, and the three dates copy the deposit date, so the
            ' invoice checks below can pass when the user left them empty.
            If TpDepositanteCbx.SelectedIndex = 2 Then
                If FInteiro(FaturaNumeroTxt.Text) = 0 Then FaturaNumeroTxt.Text = "1"
                If FaturaEmitidaEmTxt.Text = "" Then FaturaEmitidaEmTxt.Text = DtDepositoTxt.Text
                If FaturaRecebidaEmTxt.Text = "" Then FaturaRecebidaEmTxt.Text = DtDepositoTxt.Text
                If FaturaVencimentoTxt.Text = "" Then FaturaVencimentoTxt.Text = DtDepositoTxt.Text
            End If
            ' Index 0, or -1 when nothing is selected, means no depositor type was chosen.
            If TpDepositanteCbx.SelectedIndex <= 0 Then wErro += "Selecione o tipo de depositante{0}"

            If FDataValida(DtDepositoTxt, 730, 0, False, Date.MinValue) = False Then wErro += "Data de depósito com erro{0}"

            If FDepositanteValido() = False Then wErro += {"", "Prefixo com erro{0}", "Contrato com erro{0}"}(Math.Max(0, TpDepositanteCbx.SelectedIndex))

            If FValorValido(QtBoletosInfTxt, 4, 0, "", TpDepositanteCbx.SelectedIndex = 1 Or RdComImagens, False, "", 0D) = False Then wErro += "Quant. vouchers com erro{0}"
            If FValorValido(VrBoletosInfTxt, 6, 2, "", TpDepositanteCbx.SelectedIndex = 1 Or RdComImagens, False, "", 0D) = False Then wErro += "Valor vouchers com erro{0}"

            If FValorValido(QtWappaInfTxt, 4, 0, "", True, False, "", 0D) = False Then wErro += "Quant. Wappa com erro{0}"
            If FValorValido(VrWappaInfTxt, 6, 2, "", True, False, "", 0D) = False Then wErro += "Valor Wappa com erro{0}"

            If TpDepositanteCbx.SelectedIndex = 2 Then
                FDataValida(FaturaEmitidaEmTxt, -1, -1, False, Date.MinValue)
                FDataValida(FaturaRecebidaEmTxt, -1, -1, False, Date.MinValue)
                FDataValida(DtVencimentoTxt, -1, -1, False, Date.MinValue)
                FDataValida(FaturaVencimentoTxt, -1, -1, False, Date.MinValue)
                If VrBoletosInfTxt.Text = "" And Not RdComImagens Then
                    wErro += "Vr.dos vouchers não informado{0}"
                End If
                If FValorValido(FaturaNumeroTxt, 6, 0, "", False, False, "", 0D) = False Then wErro += "Número fatura com erro{0}"
                If FDataValida(FaturaEmitidaEmTxt, 60, 0, False, Date.MinValue) = False Then wErro += "Dt.emissão fatura com erro (limite 60 dias){0}"
                If FDataValida(FaturaRecebidaEmTxt, 60, 0, False, Date.MinValue) = False Then wErro += "Dt.recebimento fatura com erro (limite 60 dias){0}"
                If FDataValida(FaturaVencimentoTxt, 0, 60, False, Date.MinValue) = False Then wErro += "Dt.vencimento fatura com erro (limite 60 dias){0}"
                If FValorValido(FaturaVrLiquidoTxt, 6, 2, "", False, False, "", 0D) = False Then wErro += "Vr.líquido fatura com erro{0}"
                ' The conversions run only when every earlier check passed, so CDate and CDec see
                ' only fields that were already validated.
                If wErro = "" Then
                    If CDate(FaturaRecebidaEmTxt.Text) < CDate(FaturaEmitidaEmTxt.Text) Then wErro += "Fatura recebida antes da emissão{0}"
                    If CDate(FaturaVencimentoTxt.Text) < CDate(FaturaEmitidaEmTxt.Text) Then wErro += "Fatura vencida antes da emissão{0}"
                    ' Prefixing "0" makes an empty voucher value convert as zero, and "150"
                    ' becomes "0150". When RdComImagens is set, the comparison is skipped.
                    If Not RdComImagens And CDec(FaturaVrLiquidoTxt.Text) > CDec("0" + VrBoletosInfTxt.Text) Then wErro += "Vr.líquido maior que o valor dos vouchers{0}"
                End If
            End If
            ' Order matters here: cDPT is filled, then FExibirTotais runs, and only then are the w
            ' totals read back from the text boxes, including VrDepositoInfTxt.
            If wErro = "" Then
                cDPT.QtBoletosInf = FInteiro(QtBoletosInfTxt.Text)
                cDPT.VrBoletosInf = Fdecimal(VrBoletosInfTxt.Text)
                cDPT.QtWappaInf = FInteiro(QtWappaInfTxt.Text)
                cDPT.VrWappaInf = Fdecimal(VrWappaInfTxt.Text)
                cDPT.PcBoletos = Fdecimal(PcBoletosTxt.Text)
                FExibirTotais()
                wQtBoletosInf = FInteiro(QtBoletosInfTxt.Text)
                wVrBoletosInf = Fdecimal(VrBoletosInfTxt.Text)
                wQtWappaInf = FInteiro(QtWappaInfTxt.Text)
                wVrWappaInf = Fdecimal(VrWappaInfTxt.Text)
                wVrDepositoInf = Fdecimal(VrDepositoInfTxt.Text)
                If TpDepositanteCbx.SelectedIndex = 2 Then
                    ' For contracts, quantity and value must both be zero or both be positive. For
                    ' example, quantity 3 with value 0 adds the error, and 0 with 0 passes.
                    If (wQtBoletosInf = 0 And wVrBoletosInf > 0) Or (wQtBoletosInf > 0 And wVrBoletosInf = 0) Then wErro += "Quant/valor vouchers não informado{0}"
                    If (wQtWappaInf = 0 And wVrWappaInf > 0) Or (wQtWappaInf > 0 And wVrWappaInf = 0) Then wErro += "Quant/valor Wappa não informado{0}"
                End If
            End If
            ' wOk stays False if anything above throws, because the Catch block never sets it.
            wOk = FSemErrosAlertas(wErro, wAlerta)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        Return wOk
    End Function
    ''' <summary>
    ''' Routes by depositor type. Type 1 is decided by FDptPrefixoValido. Otherwise, text that is
    ''' not numeric is searched by name, city and state in TB_CLD, and a single match replaces the
    ''' text with its contract number. FDptContratoValido makes the final decision.
    ''' </summary>
    Private Function FDepositanteValido() As Boolean
        Dim wOk As Boolean = False
        Try
            ' The name field is cleared first, so an empty depositor returns False with no stale
            ' name shown.
            FTxtTextoCor(DptNomeTxt, "", SystemColors.Window, True)
            If DepositanteTxt.Text = "" Then Exit Try
            ' Trims, drops dots and pads to three digits: "7" becomes "007" and "1.234" becomes
            ' "1234".
            DepositanteTxt.Text = FTrim(DepositanteTxt.Text, 0).Replace(".", "").PadLeft(3, "0"c)
            ' When the text is not digits, TryParse leaves wDepositante at 0, and a name search
            ' may later overwrite it.
            wOk = UInt64.TryParse(DepositanteTxt.Text, wDepositante)
            ' All depositor globals are cleared so that a failed lookup carries none of the
            ' previous depositor's data into the save.
            wMatricula = 0
            wPessoa = 0
            wCpfCnpj = 0
            wNome = ""
            wTipoConta = 0
            wSituacao = 0
            ' Shows an error text in Tomato up front. Only the validators that succeed replace it
            ' with the depositor's name.
            FTxtTextoCor(DptNomeTxt, If(TpDepositanteCbx.SelectedIndex = 1, "PREFIXO/PLACA INCORRETO", "INEXISTENTE OU INCORRETA"), Color.Tomato, True)
            If TpDepositanteCbx.SelectedIndex = 1 Then
                wOk = FDptPrefixoValido(DepositanteTxt.Text, 0)
                Exit Try    'Retorno da função FDptPrefixoValido()
            End If
            ' Val gives 0 for text that starts with a letter, such as "CENTRO", so that text is
            ' treated as a search. A padded entry such as "000" also takes this branch.
            If Val(DepositanteTxt.Text) = 0 And DepositanteTxt.Text <> "" Then
                wSelect = $"select CldContrato[contrato], CldNome[nome], CldEndereco[endereço], CldNumero[número], CldCompl[compl],{vbCrLf}" +
                          $"CldBairro[bairro],CldCidade[cidade],CldEstado[uf],CldCep[cep] from TB_CLD{vbCrLf}" +
                          $"where (CldNome+' '+CldCidade+' '+CldEstado) like '%{DepositanteTxt.Text.Replace("'", "''")}%'"
                ' The lookup fails both when FDvwFill reports failure and when more than one row
                ' matches, so an ambiguous search is never accepted.
                If Not FDvwFill(DvwDepositantes, JalviRenSql.Connection, wSelect, "Conveniada não encontrada", True, False, True, "") Or DvwDepositantes.RowCount > 1 Then
                    wOk = False
                    Exit Try
                Else
                    ' With exactly one match, its contract number replaces the typed text and is
                    ' parsed into wDepositante for the contract check.
                    DepositanteTxt.Text = DvwDepositantes("contrato", 0).Value.ToString
                    UInt64.TryParse(DepositanteTxt.Text, wDepositante)
                End If
            End If
            wOk = FDptContratoValido(wDepositante)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        Return wOk
    End Function
    ''' <summary>
    ''' Loads the MTR record by matricula when no text is given, otherwise by prefix and optional
    ''' plate. When configured, it runs a document check in SQL and can require a bank account. It
    ''' then fills the w globals and the screen fields. It returns True only for situation 1 or 2
    ''' with a profile above zero.
    ''' </summary>
    Private Function FDptPrefixoValido(Optional xDepositante As String = "", Optional xMatricula As Integer = 0)
        Dim wOk As Object = False
        Dim wPrefixoX As UInt16
        Dim wPlacaX As UInt16
        ' "123/4567" splits into prefix "123" and plate "4567". For "123", the appended "/" makes
        ' the plate an empty string instead of an index error.
        Dim wPrefixo As String = xDepositante.Split("/"c)(0)
        Dim wPlaca As String = (xDepositante + "/").Split("/"c)(1)
        Dim wComFoto As Boolean
        Dim wFotoColuna As String
        Dim wLegenda As String, wErroFoto As String
        ' Template for String.Format: {0} is the line break, {1} the matricula, {2} the text added
        ' for an expired condutax date, and {3} is appended to the lookup line. For a record whose
        ' situation is not zero, it collects a word for each of a missing photo and an expired
        ' CNH, alvará or condutax, and returns them prefixed "Restrição: ", or '' when none apply.
        Dim wSqlMtr As String = $"declare @Matricula int={{1}}{{0}}" +
                                $"        @cCondutax varchar(max)={{2}}{{0}}" +
                                $"        @Restricao varchar(max)='',{{0}}" +
                                $"        @Situacao tinyint=0,{{0}}" +
                                $"        @Foto varchar(255),{{0}}" +
                                $"        @Cnh date,{{0}}" +
                                $"        @Alvara date,{{0}}" +
                                $"        @Condutax date{{0}}{{0}}" +
                                $"select  @Situacao=MtrSituacao, @Foto=MtrUrl, @Cnh=MtrCnhValidade, @Alvara=MtrAlvaraVencto, @Condutax=MtrCondutaxValidade from TB_MTR where MtrMatricula=@Matricula {{3}}{{0}}" +
                                $"if @Situacao<>0{{0}}" +
                                $"    begin{{0}}" +
                                $"        if @Foto is null              set @Restricao+='FOTO '{{0}}" +
                                $"        if @Cnh      <= SysDateTime() set @Restricao+='CNH '{{0}}" +
                                $"        if @Alvara   <= SysDateTime() set @Restricao+='ALVARA '{{0}}" +
                                $"        if @Condutax <= SysDateTime() set @Restricao+=@cCondutax{{0}}" +
                                $"        if @Restricao<>'' set @Restricao='Restrição: '+@Restricao{{0}}" +
                                $"    end{{0}}" +
                                $"select @Restricao[restrição]"
        Try
            If xDepositante = "" Then
                cMtrDepositante = New MTR(xMatricula)
            Else
                ' A prefix that is not numeric, or is above 65535, exits with False.
                If Not UInt16.TryParse(wPrefixo, wPrefixoX) Then Exit Try
                If SolicitarPlacaNoDeposito Then
                    ' When plates are requested, an empty plate is allowed but a given one must be
                    ' exactly four digits: "12/0123" passes and "12/AB12" fails.
                    If wPlaca <> "" And (Not wPlaca.Length = 4 Or Not UInt16.TryParse(wPlaca, wPlacaX)) Then
                        Exit Try
                    Else
                        cMtrDepositante = New MTR(CInt(wPrefixoX), wPlaca)
                    End If
                Else
                    cMtrDepositante = New MTR(wPrefixoX.ToString())
                End If
            End If
            ' Record not found: returns False and leaves the caller's red error text on screen.
            If cMtrDepositante.StatusLeitura = False Then Exit Try
            wComFoto = FBoolean(FOcrSelect("Para aceitar depósito verificar foto, cnh, alvará e condutax"))
            If wComFoto Then
                ' Keeps only the text before the first "|" of the CONDUTAX setting.
                wFotoColuna = $"{FTexto(FOcrSelect("CONDUTAX"), 0)}|T,0,0|0".Split("|"c)(0)
                wLegenda = FTexto(FOcrSelect("Nos depósitos não verificar..."), 0)
                wSelect = String.Format(wSqlMtr, vbCrLf, FSqlNumeric(cMtrDepositante.Matricula, ",", True), FSqlStr(wFotoColuna, True, ","), wLegenda)
                ' An empty result means no restriction. A non-empty one is shown in yellow on the
                ' name field.
                wErroFoto = FTexto(FSqlExecuteScalar(wSelect), 0)
                FTxtTextoCor(DptNomeTxt, wErroFoto, Color.Yellow, True)
                If wErroFoto <> "" Then
                    ' Only a manager may override a restriction, through a Yes/No prompt that
                    ' defaults to No. Anyone else is refused.
                    If Gestor Then
                        If FYesNo($"{wErroFoto}{vbCrLf}{vbCrLf}Aceita o depósito?", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            wOk = False
                            Exit Try
                        End If
                    Else
                        wOk = False
                        Exit Try
                    End If
                End If
            End If
            ' When credits must always go to an account, a driver without an account is rejected
            ' before any globals are filled.
            If GerarCreditoEmContaSempre And cMtrDepositante.Conta = 0 Then
                FTxtTextoCor(DptNomeTxt, "Sem conta bancária cadastrada", Color.Yellow, True)
                wOk = False
                Exit Try
            End If
            wSituacao = cMtrDepositante.Situacao
            ' A zero prefix falls back to ExPrefixo.
            wDepositante = If(cMtrDepositante.Prefixo = 0, cMtrDepositante.ExPrefixo, cMtrDepositante.Prefixo)
            wMatricula = cMtrDepositante.Matricula
            wPessoa = cMtrDepositante.Pessoa
            wCpfCnpj = cMtrDepositante.CpfCnpj
            wNome = cMtrDepositante.Nome
            wTipoUnidade = cMtrDepositante.TipoUnidade
            ' The plate suffix is characters 5 to 8 of the plate padded to eight: "ABC-1234" gives
            ' "1234". The suffix is omitted when there is no plate or plates are not requested.
            DepositanteTxt.Text = wDepositante.ToString.PadLeft(3, "0"c) + If(cMtrDepositante.Placa = "" Or SolicitarPlacaNoDeposito = False, "", "/" + cMtrDepositante.Placa.PadRight(8).Substring(4, 4).Trim())
            DptEmpresaTxt.Text = cMtrDepositante.Empresa
            DptMatriculaTxt.Text = cMtrDepositante.Matricula
            DptNomeTxt.Text = (cMtrDepositante.Nome + aSituacao(cMtrDepositante.Situacao) + " " + cMtrDepositante.Placa +
                               If(cMtrDepositante.Perfil = 0, " (SEM PERFIL)", "") +
                               If(cMtrDepositante.Url = "", SemFotoTexto, "")).Trim
            ' The colour follows the result. A valid depositor shows green, or SemFotoCor when
            ' there is no photo URL, and an invalid one shows Tomato.
            wOk = (cMtrDepositante.Situacao = 1 Or cMtrDepositante.Situacao = 2) And cMtrDepositante.Perfil > 0
            FTxtTextoCor(DptNomeTxt, DptNomeTxt.Text, If(wOk, If(cMtrDepositante.Url = "", SemFotoCor, Color.LightGreen), Color.Tomato), True)
            ' wPerfilDiferenciado is used only when it is nonzero and the checkbox is ticked,
            ' otherwise the driver's own profile. The checkbox is then locked so the rate cannot
            ' change after validation.
            cPFI = New PFI(If(wPerfilDiferenciado = 0 Or PerfilDiferenciadoChk.Checked = False, cMtrDepositante.Perfil, wPerfilDiferenciado), 0)
            If PerfilDiferenciadoChk.Visible Then PerfilDiferenciadoChk.Enabled = False
            PcBoletosTxt.Text = cPFI.Aliquota
            CreditarDebitarTxt.Tag = "Valor,N,6,2"
            CreditarDebitarGbx.Visible = PodeCreditarDebitarNoDeposito
            ' Whether the credit/debit box is shown depends only on the setting, but it can be
            ' edited only for situation 1.
            CreditarDebitarGbx.Enabled = PodeCreditarDebitarNoDeposito And cMtrDepositante.Situacao = 1
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        Return wOk
    End Function
    ''' <summary>
    ''' Reads the first TB_CLD row for the number and fills the same w globals and screen fields as
    ''' the prefix path, with wMatricula holding the contract number. It returns True only for
    ''' conveniada 1 with situation 1 or 2. When no row is found, the function stays False and the
    ''' fields are left unchanged.
    ''' </summary>
    Private Function FDptContratoValido(wContrato As UInt64)
        '--------------------------------------------------------------------------------------------------------
        'Buscar dados do contrato e validar se aceita depósito pela Jalviren. Dados são gravados nas variaveis w
        '--------------------------------------------------------------------------------------------------------
        FDptContratoValido = False
        ' Numbers up to 999999 are contract numbers, and larger ones are CPF/CNPJ: 1234 searches
        ' CldContrato and 12345678901 searches CldCpfCnpj.
        Dim wCondicao As String = If(wContrato <= 999999, " where CldContrato=", "where CldCpfCnpj=") + CStr(wContrato)
        Dim wSqlString As String = $"select top 1 CldEmpresa, CldContrato, CldPessoa, CldCpfCnpj,{{0}}" +
                                   $"       CldNome+' ('+IsNull(CldCidade+'-','')+IsNull(CldEstado,'')+')'[Nome],{{0}}" +
                                   $"       CldConveniada, CldSituacao from TB_CLD {{1}}"
        Try
            wSelect = String.Format(wSqlString, vbCrLf, wCondicao)
            Using wCmd As New SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
                Using wLer = wCmd.ExecuteReader
                    If wLer.Read Then
                        wDepositante = FInteiro(wLer("CldContrato"))
                        wMatricula = FInteiro(wLer("CldContrato"))
                        wPessoa = FInteiro(wLer("CldPessoa"))
                        wCpfCnpj = FInteiro(wLer("CldCpfCnpj"))
                        wNome = wLer("Nome").ToString
                        Dim wConveniada As UInt16 = FInteiro(wLer("CldConveniada"))
                        wSituacao = FInteiro(wLer("CldSituacao"))
                        DepositanteTxt.Text = wDepositante
                        DptEmpresaTxt.Text = FInteiro(wLer("CldEmpresa"))
                        DptMatriculaTxt.Text = FInteiro(wLer("CldContrato"))
                        DptNomeTxt.Text = (wLer("Nome").ToString + aSituacao(wSituacao) + aConveniada(wConveniada).ToString).Trim
                        FDptContratoValido = wConveniada = 1 And (wSituacao = 1 Or wSituacao = 2)
                        If FDptContratoValido Then
                            FTxtTextoCor(DptNomeTxt, DptNomeTxt.Text, Color.LightGreen, True)
                        Else
                            FTxtTextoCor(DptNomeTxt, DptNomeTxt.Text, Color.Yellow, True)
                        End If
                        ' Contracts use the parameterless PFI, whereas drivers get the PFI for
                        ' their profile.
                        cPFI = New PFI
                        PcBoletosTxt.Text = cPFI.Aliquota
                    End If
                End Using
            End Using
            ' The contract read is the RD's conveniada (its own QRUs when it has a transbordo id).
            If FDptContratoValido Then cCldDepositante = New CLD(CInt(wMatricula)) : QruDaConveniadaChk.Visible = cCldDepositante.IdTransbordo > 0
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Function
    ''' <summary>
    ''' Shows the data of whichever row becomes current. It acts only when the sender is a
    ''' DataGridView that has a current cell.
    ''' </summary>
    Private Sub DvwBoletos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwBoletos.CurrentCellChanged       'Exibir na tela a linha que está posicionado o current
        If sender IsNot Nothing Or Not Me.DvwBoletos.Visible Then
            If TypeOf (sender) Is DataGridView Then
                If CType(sender, DataGridView).CurrentCell IsNot Nothing Then ExibirDadosCrf(CType(sender, DataGridView).CurrentCell.RowIndex)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The template's {0} is a line break and {1} to {8} are the deposit, prestador, QRU type, QRU,
    ''' emitente, current value, new value and user. Inside one transaction, it acts only if the
    ''' ride still has the current value. For example, current 40.00 with fee 1.60 changed to 50.00
    ''' at 4% gives a new fee of 2.00 and a deposit difference of -40+1.60+50-2.00 = 9.60. It then
    ''' returns account credits (historico 201) to pending and logs the change. It selects '' on
    ''' success or a message otherwise.
    ''' </summary>
    Private Sub DvwBoletos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwBoletos.CellDoubleClick
        wUpdateCrf = "begin try{0}  begin tran{0}    declare @Deposito       int={1}{0}            @Prestador      int={2}{0}            @TipoQru        tinyint={3}{0}            @Qru            int={4}{0}            @Emitente       int={5}{0}            @VrCorridaAtual numeric(12,2)={6}{0}            @VrCorridaNovo  numeric(12,2)={7}{0}            @AlteradoPor    varchar(50)={8}{0}            @AlteradoEm     datetime=SysDateTime(),{0}            @PcBoletos      numeric(5,2),{0}            @VrTaxaAtual    numeric(12,2),{0}            @VrTaxaNovo     numeric(12,2),{0}            @VrDiferenca    numeric(12,2),{0}            @CreditoEmConta smallint=201,{0}            @Pendente       tinyint=1,{0}            @Liberado       tinyint=2,{0}            @GerarRemessa   tinyint=3,{0}            @Tabela         varchar(64),{0}            @Chave          varchar(256),{0}            @Ocorrencia     varchar(max){0}{0}    if exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfDeposito=@Deposito and CrfEmitente=@Emitente and CrfVrCorrida=@VrCorridaAtual){0}        begin{0}          select @PcBoletos=DptPcBoletos from TB_DPT where DptDeposito=@Deposito{0}          select @VrTaxaAtual=CrfVrTaxa from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}          set @VrTaxaNovo=round(@VrCorridaNovo*(isnull(@PcBoletos,0)/100),2){0}          set @VrDiferenca=(-@VrCorridaAtual+isnull(@VrTaxaAtual,0)+@VrCorridaNovo-isnull(@VrTaxaNovo,0)){0}          update TB_CRF set CrfVrCorrida=@VrCorridaNovo, CrfVrDepositado=@VrCorridaNovo, CrfVrTaxa=@VrTaxaNovo where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}          update TB_DPT set DptVrWappa+=(-@VrCorridaAtual+@VrCorridaNovo), DptTxWappa+=(-isnull(@VrTaxaAtual,0)+isnull(@VrTaxaNovo,0)), DptVrDeposito+=@VrDiferenca where DptDeposito=@Deposito{0}          update TB_LDP set LdpSituacao=@Pendente where LdpDeposito=@Deposito and LdpHistorico=@CreditoEmConta and LdpSituacao in (@Liberado, @GerarRemessa){0}          set @Tabela='TB_DPT'{0}          set @Chave=ltrim(str(@Deposito)){0}          set @Ocorrencia='Wappa alterada '+ltrim(str(@Prestador))+' '+ltrim(str(@TipoQru))+' '+ltrim(str(@Qru))+' de R$ '+ltrim(str(@VrCorridaAtual,12,2))+' para R$ '+ltrim(str(@VrCorridaNovo,12,2)){0}          insert TB_OCR values (@Tabela, @Chave, @AlteradoEm, @AlteradoPor, @Ocorrencia){0}          select ''{0}        end{0}    else{0}        select 'Corrida inexistente ou alterada'{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível realizar a alteração'{0}end catch{0}"
        Try
            ' Header clicks have RowIndex -1 and are ignored.
            If e.RowIndex < 0 Then Exit Try
            wCrfEmitente = FInteiro(DvwBoletos("emitente", e.RowIndex).Value)
            wCrfContrato = FInteiro(DvwBoletos("contrato", e.RowIndex).Value)
            ' Rows whose emitente is WappaPendente or WappaPaga and whose contract is
            ' PublicoP.WappaContrato cannot be edited here.
            If {ECrfEmitente.WappaPendente, ECrfEmitente.WappaPaga}.Contains(wCrfEmitente) And wCrfContrato = PublicoP.WappaContrato Then Exit Try
            ' Double-clicks on column 0 do nothing. Any other column opens EditarBoleto for that
            ' cell.
            If e.ColumnIndex > 0 Then EditarBoleto(e.RowIndex, e.ColumnIndex, False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

End Class
