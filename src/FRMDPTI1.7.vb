' Produces the deposit receipt for rides paid by voucher, and first validates the contract typed
' for each ride. FCrfContratoValido resolves a typed number or a name search to a contract, checks
' company, profile, emitter and group rules, and colours the fields;
' ContratoCbx_SelectedIndexChanged feeds a picked search result back into it. ReciboBtn_Click
' picks an output path. It can print ESC/P receipts: ImprimeRecibo writes each one into the shared
' writer sw, and a batch file then copies the result to a mapped lpt2 port. It can instead e-mail
' the unit, or fill an HTML template and show it in ImpressaoBrw.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports SolnoLor.JalviRenFuncoes
Imports SolnoLor.WapPay
Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form
    ''' <summary>Escape character of the ESC/P commands of the matrix receipt.</summary>
    Dim wEsc As String = Chr(27)

    ''' <summary>
    ''' Returns True only when the text in CrfContratoTxt names a usable contract for the current
    ''' deposit. It also loads cCldCorrida, writes the reason for a rejection into StatusTxt, and
    ''' may swap the text box for a picker when a name search finds several contracts.
    ''' </summary>
    Private Function FCrfContratoValido() As Boolean
        Dim wValido As Boolean = False
        Dim wDptEmpresas As String
        Dim wCldEmpresaDo, wDptEmpresaPara As Integer
        Dim wSqlWhere As String = ""
        Dim wGrupo As List(Of String)
        ' Element 0 is a query template with three placeholders: {0} line break, {1} original
        ' contract, {2} new contract. Element 1 is only a slot that receives the formatted query
        ' later on. The query yields 'True' when the new contract is the original one, shares its
        ' group, or has the original contract as its group.
        Dim wSelectsContrato() As String = {"declare @ContratoDe int={1}{0}        @ContratoPara int={2}{0}        @Grupo int,{0}        @PodeAlterar varchar(5)='False'{0}" +
                                            "select  @Grupo=CldGrupo from TB_CLD where CldContrato=@ContratoDe{0}" +
                                            "select  @PodeAlterar='True' where @ContratoPara in (select  CldContrato from TB_CLD where CldContrato=@ContratoDe or CldGrupo=@Grupo or CldGrupo=@ContratoDe){0}" +
                                            "select  @PodeAlterar", "---"}
        Try
            ContratoCbx.Visible = False
            CrfContratoTxt.Text = FTrim(CrfContratoTxt.Text, 0)
            CldNomeTxt.Text = ""
            If CrfContratoTxt.Text = "" Then Exit Try
            ' Resets cCldCorrida to an empty record, so an early exit never leaves the previous
            ' contract loaded.
            cCldCorrida = New CLD
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            ' When the ride record was read (StatusLeitura = 1) and AssumirContratoDaQru is set,
            ' the ride's own contract replaces whatever was typed.
            If AssumirContratoDaQru And CRFcorrida.StatusLeitura = 1 Then CrfContratoTxt.Text = CRFcorrida.Contrato
            ' Text that is not a number (Val gives 0) is handled as a search on fantasy name,
            ' name, city and state.
            If Val(CrfContratoTxt.Text) = 0 And CrfContratoTxt.Text <> "" Then
                ' Spaces become wildcards, so typing "centro rio" searches for "%centro%rio%",
                ' which matches words with other text between them.
                wSqlWhere = $"isnull(CldNomeFantasia+' ', '')+CldNome+' '+CldCidade+' '+CldEstado like {FSqlStr("%" + CrfContratoTxt.Text + "%", False, "").Replace(" ", "%")}"
                ' right(str(1000000+n),6) zero-pads the contract to six digits, e.g. 42 gives
                ' "000042-Name City-ST". Val later reads back 42, because it stops at the dash.
                wSelect = $"select right(str(1000000+CldContrato),6)+'-'+isnull(CldNomeFantasia, CldNome)+' '+CldCidade+'-'+CldEstado[contrato] from TB_CLD{vbCrLf}" +
                          $"       where CldSituacao=1 and {wSqlWhere}{vbCrLf}" +
                          $"       order by isnull(CldNomeFantasia, CldNome)"
                ' The code treats item 0 of the returned list as the prompt entry, so a Count of 1
                ' means no matches, a Count of 2 means exactly one match (at index 1), and a
                ' larger Count means a choice is needed.
                wGrupo = FSqlStringList(wSelect, "Selecione um dos contratos da lista")
                If wGrupo.Count = 1 Then
                    FTxtTextoCor(StatusTxt, "Contrato inexistente", Color.Yellow, True)
                    Exit Try
                ElseIf wGrupo.Count > 2 Then
                    ' The picker is laid over the name box. The user's choice comes back through
                    ' ContratoCbx_SelectedIndexChanged, and this call returns False for now.
                    ContratoCbx.DataSource = wGrupo
                    ContratoCbx.Location = CldNomeTxt.Location
                    ContratoCbx.Size = CldNomeTxt.Size
                    ContratoCbx.BringToFront()
                    ContratoCbx.Visible = True
                    Exit Try
                Else
                    CrfContratoTxt.Text = Val(wGrupo(1))
                End If
            End If
            If Not FValorValido(CrfContratoTxt, 6, 0, "", False, False, "", 0D) Then Exit Try
            cCldCorrida = New CLD(CInt(CrfContratoTxt.Text))
            If cCldCorrida.StatusLeitura = 1 Then
                CldNomeTxt.Text = If(cCldCorrida.NomeFantasia = "", cCldCorrida.Nome, cCldCorrida.NomeFantasia)
                ' For unit depositors (TpDepositante = 1), the deposit must not mix companies. The
                ' query returns "contractCompany,otherCompany"; otherCompany falls back to
                ' contractCompany when no ride in this deposit belongs to a different company.
                If SoAceitarContratosDaMesmaEmpresa And cDPT.TpDepositante = 1 Then
                    wSelect = $"declare @Deposito int={cDPT.Deposito}, @Contrato int={cCldCorrida.Contrato}, @CldEmpresa int=0, @DptEmpresa int=null{vbCrLf}" +
                              $"select top 1 @CldEmpresa=CldEmpresa from TB_CLD where CldContrato=@Contrato{vbCrLf}" +
                              $"select top 1 @DptEmpresa=CldEmpresa from TB_CRF left join TB_CLD on CldContrato=CrfContrato where CrfDeposito=@Deposito and CldEmpresa<>@CldEmpresa{vbCrLf}" +
                              $"select ltrim(str(isnull(@CldEmpresa, @Contrato)))+','+ltrim(str(isnull(@DptEmpresa, isnull(@CldEmpresa, @Contrato)))){vbCrLf}"
                    wDptEmpresas = FTexto(FSqlExecuteScalar(wSelect), 0)
                    wCldEmpresaDo = FInteiro(wDptEmpresas.Split(","c)(0))
                    wDptEmpresaPara = FInteiro(wDptEmpresas.Split(","c)(1))
                    ' Example: the contract belongs to company 3 and the deposit already holds a
                    ' ride from company 5, so the query returns "3,5" and the contract is
                    ' rejected.
                    If wDptEmpresaPara <> wCldEmpresaDo Then
                        FTxtTextoCor(StatusTxt, $"Contrato da {lEmpresaDados(wCldEmpresaDo).NomeFantasia} e há corridas da {lEmpresaDados(wDptEmpresaPara).NomeFantasia} neste RD", Color.Tomato, True)
                        Exit Try
                    End If
                End If
                If wPerfilDiferenciado > 0 Then
                    ' With a differentiated profile, a deposit of that profile accepts only
                    ' contracts listed in aContratosDiferenciados, and any other deposit accepts
                    ' only contracts that are not listed.
                    If cDPT.Perfil = wPerfilDiferenciado Then wValido = Array.IndexOf(aContratosDiferenciados, cCldCorrida.Contrato.ToString) >= 0 Else wValido = Array.IndexOf(aContratosDiferenciados, cCldCorrida.Contrato.ToString) < 0
                    If Not wValido Then
                        FTxtTextoCor(StatusTxt, "Contrato não aceito neste RD (perfil)", Color.Tomato, True)
                    End If
                Else
                    If cCldCorrida.Situacao > 0 Then
                        ' The two tests act as an exclusive pair. A Wappa emitter (pending or
                        ' paid) requires the Wappa contract, and a non-Wappa emitter requires any
                        ' other contract.
                        If {ECrfEmitente.WappaPendente, ECrfEmitente.WappaPaga}.Contains(EmitenteCbx.SelectedIndex) And cCldCorrida.Contrato = WappaContrato Then wValido = True
                        If Not {ECrfEmitente.WappaPendente, ECrfEmitente.WappaPaga}.Contains(EmitenteCbx.SelectedIndex) And Not cCldCorrida.Contrato = WappaContrato Then wValido = True
                        If Not wValido Then
                            FTxtTextoCor(StatusTxt, "Contrato incorreto", Color.Tomato, True)
                        End If
                    Else
                        FTxtTextoCor(StatusTxt, "Contrato rescindido", Color.Tomato, True)
                    End If
                End If
            Else
                FTxtTextoCor(StatusTxt, "Contrato inexistente", Color.Tomato, True)
            End If
            If wValido And CRFcorrida.StatusLeitura = 1 Then
                ' When the ride already has a contract and a different one is typed, the group
                ' query from wSelectsContrato decides. Its 'True'/'False' text becomes the final
                ' result.
                If NoDepositoSoAceitarOutrosContratosDoMesmoGrupo And Not CInt(CrfContratoTxt.Text) = CRFcorrida.Contrato Then
                    wSelectsContrato(1) = String.Format(wSelectsContrato(0), vbCrLf, FSqlNumeric(CRFcorrida.Contrato, ",", True), FSqlNumeric(CInt(CrfContratoTxt.Text), ",", True))
                    wValido = FBoolean(FSqlExecuteScalar(wSelectsContrato(1)))
                End If
            End If
            ' Optional fields are shown or hidden only for an accepted contract.
            If wValido Then FExibirOcultarOpcionais(cCldCorrida)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
NaoPassou:
        ' This runs after the Try block, so both fields are recoloured even after an exit or an
        ' exception: white when valid, yellow when not.
        FTxtTextoCor(CrfContratoTxt, CrfContratoTxt.Text, If(wValido, SystemColors.Window, Color.Yellow), True)
        FTxtTextoCor(CldNomeTxt, CldNomeTxt.Text, If(wValido, SystemColors.Window, Color.Yellow), True)
        Return wValido
    End Function
    Private Sub ContratoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContratoCbx.SelectedIndexChanged
        ' Clearing DataSource below can raise this event again, so this guard stops the handler
        ' from running on an empty list.
        If ContratoCbx.DataSource Is Nothing Then Exit Sub
        ' Index 0 is the prompt entry, so only a real contract line is taken; Val turns
        ' "000042-..." into 42.
        If ContratoCbx.SelectedIndex > 0 Then
            CrfContratoTxt.Text = Val(ContratoCbx.SelectedItem).ToString
            ContratoCbx.Visible = False
            ContratoCbx.DataSource = Nothing
            FCrfContratoValido()
            CrfBoletoTxt.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Prints ESC/P receipts when wModeloReciboMatricial &gt; 0. Otherwise it e-mails the unit or
    ''' builds the HTML receipt. Selected grid rows that carry an observation are skipped and
    ''' counted.
    ''' </summary>
    Private Sub ReciboBtn_Click(sender As Object, e As EventArgs) Handles ReciboBtn.Click
        Dim wImpressora, wArquivoBat As String
        Dim wSwBat As StreamWriter
        Dim wImpsIndex As Integer
        Dim wMtzEstacao, wMtzCompartilhamento, wMtzUsuario, wMtzSenha As String
        Dim DepositosComObs As New List(Of String)
        Dim wDepControle, wSomaComObs As Integer
        Dim wDptDeposito, wDptPrefixo As Integer
        Dim wDptDataTransação, wDptDataVencimento As Date
        Dim wDptObs As String
        Dim wBoletosLancQt As Integer
        Dim wBoletosLancVr, wBoletosLancTx, wDescontoValor, wLiquidoValor As Decimal
        Dim wTextoHtml, wNomeArquivoHtml, wTextoReferencia, wTextoDepositante As String
        Dim wLinhaAbreHtml, wLinhaFechaHtml, wColunasVaziasHtml, wColunasBoletoHtml As String
        Dim wTextoBoletosHtml As StringBuilder

        Try
            If wModeloReciboMatricial > 0 Then
                If DvwDepositos.Visible Then
                    If DvwDepositos.SelectedRows.Count = 0 Then
                        FMsg("Selecione a(s) linha(s) com o(s) recibo(s) a ser(em) impresso(s)", MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        For Each rRow As DataGridViewRow In DvwDepositos.SelectedRows
                            If FTexto(DvwDepositos("obs", rRow.Index).Value, 0) = "" Then
                                ' The key is the deposit number padded to 6 characters, a comma
                                ' and the grid row index, e.g. "    42,3". Sorting the strings
                                ' therefore orders receipts by deposit number, and the row index
                                ' is kept for reading the values back.
                                DepositosComObs.Add(FInteiro(DvwDepositos("depósito", rRow.Index).Value).ToString.PadLeft(6) & "," & rRow.Index.ToString)
                            Else
                                wSomaComObs += 1
                            End If
                        Next
                        If wSomaComObs > 0 Then
                            FMsg(If(wSomaComObs = 1, "1 depósito com obs. Não será impresso", wSomaComObs & " depósitos com obs. Não serão impressos"), MessageBoxIcon.Exclamation)
                        End If
                        If DepositosComObs.Count = 0 Then Exit Sub
                        DepositosComObs.Sort()
                    End If
                End If
                wImpressora = MDIPrincipal.ImpressorasCbx.SelectedItem
                ' The text gets a plural "s" when more than one receipt is queued.
                If FYesNo(String.Format("Imprime o{0} recibo{0} na impressora {1}?", If(DepositosComObs.Count > 1, "s", ""), wImpressora), MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    wQtRecibos = 0
                    ArquivoTxt = $"{wpPastaDocumentos}\recibos.txt"
                    ' sw is shared with ImprimeRecibo, which appends each receipt to it. It must
                    ' be open before the calls and is closed once the loop ends. Opening it with
                    ' False overwrites the previous run's file.
                    sw = New StreamWriter(ArquivoTxt, False)
                    If DepositosComObs.Count = 0 Then
                        ' With the grid hidden, only the deposit loaded in cDPT is printed.
                        ImprimeRecibo(cDPT.Deposito, cDPT.Prefixo, cDPT.DtVencimento, cDPT.QtBoletos, cDPT.VrBoletos, cDPT.PcBoletos, cDPT.TxBoletos, cDPT.VrDeposito)
                    Else
                        FFrmWait(Me)
                        For iRows As Integer = 0 To DepositosComObs.Count - 1
                            wDepControle = DepositosComObs(iRows).Split(","c)(1)
                            wDptDeposito = FInteiro(DvwDepositos("depósito", wDepControle).Value)
                            wDptPrefixo = FInteiro(DvwDepositos("prefixo", wDepControle).Value)
                            wDptDataTransação = FData(DvwDepositos("data", wDepControle).Value, False)
                            wDptDataVencimento = FData(DvwDepositos("vencimento", wDepControle).Value, False)
                            wDptObs = FTexto(DvwDepositos("obs", wDepControle).Value, 0)
                            wBoletosLancQt = FInteiro(DvwDepositos("qt.boletos lanç", wDepControle).Value)
                            wBoletosLancVr = Fdecimal(DvwDepositos("vr.boletos lanç", wDepControle).Value)
                            wBoletosLancTx = Fdecimal(DvwDepositos("taxa", wDepControle).Value)
                            wDescontoValor = Fdecimal(DvwDepositos("tx.boletos lanç", wDepControle).Value)
                            wLiquidoValor = Fdecimal(DvwDepositos("líquido lanç", wDepControle).Value)

                            FTxtTextoCor(StatusTxt, $"Recibo {wDptDeposito} Prefixo {wDptPrefixo}", Color.Yellow, True)
                            If wDptObs = "" Then
                                ImprimeRecibo(wDptDeposito, wDptPrefixo, wDptDataVencimento, wBoletosLancQt, wBoletosLancVr, wBoletosLancTx, wDescontoValor, wLiquidoValor)
                            End If
                        Next
                        FTxtTextoCor(StatusTxt, "Recibos gerados", Color.LightGreen, True)
                        FFrmDefault(Me, False)
                    End If
                    sw.Close()
                    ' The printer is contacted only if at least one receipt was actually written
                    ' (ImprimeRecibo counts only those whose query filled the grid).
                    If wQtRecibos > 0 Then
                        wImpsIndex = MDIPrincipal.ImpressorasCbx.SelectedIndex
                        wMtzEstacao = lImpressoras.Item(wImpsIndex).Computador
                        wMtzCompartilhamento = lImpressoras.Item(wImpsIndex).Compartilhamento
                        ' When the printer's computer is this machine, the share is mapped without
                        ' a user or password.
                        wMtzUsuario = If(My.Computer.Name.ToUpper = lImpressoras.Item(wImpsIndex).Computador.ToUpper, "", " /user:" & lImpressoras.Item(wImpsIndex).Usuario)
                        wMtzSenha = If(My.Computer.Name.ToUpper = lImpressoras.Item(wImpsIndex).Computador.ToUpper, "", lImpressoras.Item(wImpsIndex).Senha)
                        wArquivoBat = $"{wpPastaDocumentos}\imprime.bat"
                        wSwBat = New StreamWriter(wArquivoBat, False)
                        ' The batch file drops any existing lpt2 mapping, maps lpt2 to
                        ' \\computer\share, copies the file in binary so the ESC bytes pass
                        ' through unchanged, and exits. Every value goes through FEscaparBat, and
                        ' the file path is quoted.
                        wSwBat.Write(String.Format("@echo off{0}net use lpt2 /d{0}net use lpt2 \\{1}\{2} {3}{4}{0}copy /b ""{5}"" lpt2{0}exit{0}",
                                                   vbCrLf, FEscaparBat(wMtzEstacao), FEscaparBat(wMtzCompartilhamento), FEscaparBat(wMtzSenha), FEscaparBat(wMtzUsuario), ArquivoTxt))
                        wSwBat.Flush()
                        wSwBat.Close()
                        Shell("""" & wArquivoBat & """", AppWinStyle.MinimizedNoFocus)
                    End If
                End If
            End If
            ' A run that printed selected grid rows ends here, so the e-mail and HTML paths apply
            ' only to the single current deposit.
            If DepositosComObs.Count > 0 Then Exit Sub
            If EnviarEmailParaUnidade And cDPT.TpDepositante = 1 Then
                ' An empty unit e-mail stops the send, unless the user is one specific login, in
                ' which case EnviarEmail is still called.
                If cMtrDepositante.Email = "" Then
                    If wpLogin <> "Joao Pereira" Then
                        FMsg("Unidade sem e-mail cadastrado", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                EnviarEmail(DvwResumoBoletos, cDPT, cMtrDepositante.Email, MotoristasDeTerceiros, SolicitarDestinatario, EmailComHorarioNasCorridas, OmitirNumeroDeContrato, "", "", "")
                Exit Sub
            End If
            ' The HTML receipt is built only when HorarioEVersaoCorretos accepts the connection.
            If HorarioEVersaoCorretos(JalviRenSql.Connection) Then
                DepositoTbc.SelectedIndex = 2
                wTextoHtml = FOcrSelect("HTML", "RPTDPTI1", JalviRenSql.Connection, False, "")
                ' The stored template uses {0} as its line-break marker.
                wTextoHtml = wTextoHtml.Replace("{0}", vbCrLf)
                wNomeArquivoHtml = wpPastaDocumentos & "\DepositoBoletos.html"

                wTextoReferencia = If(DepositanteTxt.Text = DptMatriculaTxt.Text, "", $" ({DptMatriculaTxt.Text})")
                ' E.g. depositor 7 with a different registration number gives "007 Name
                ' (registration)". The Trim drops the trailing space left when the reference is
                ' empty.
                wTextoDepositante = $"{Val(DepositanteTxt.Text).ToString.PadLeft(3, "0"c)} {DptNomeTxt.Text} {wTextoReferencia}".Trim

                wLinhaAbreHtml = "                <tr>{0}"
                wLinhaFechaHtml = vbTab & vbTab & vbTab & vbTab & "</tr>{0}"

                wColunasVaziasHtml = "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</div></td>{0}"

                wColunasBoletoHtml = "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfQru]&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfBoleto]&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfContrato]&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfVrCorrida]&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfPrefixo]&nbsp;</div></td>{0}" +
                                     "                    <td align=""right"" style=""border:none""><div class=""Tamanho7"">[CrfTipoBol]&nbsp;</div></td>{0}"
                wTextoBoletosHtml = New StringBuilder
                For iLinha As Integer = 0 To DvwBoletos.RowCount - 1
                    ' Vouchers are laid out two per table row. An even index opens a <tr>, an odd
                    ' index first adds two blank spacer cells, and the row closes on an odd index
                    ' or on the last voucher. With 3 vouchers, rows 0 and 1 share a line, and row
                    ' 2 opens and closes its own.
                    wTextoBoletosHtml.Append(If(iLinha Mod 2 = 0, wLinhaAbreHtml, wColunasVaziasHtml) + wColunasBoletoHtml.Replace("[CrfQru]", FInteiroMask(Val(DvwBoletos("qru", iLinha).Value.ToString), 0, False)).Replace("[CrfBoleto]", FInteiroMask(Val(DvwBoletos("voucher", iLinha).Value.ToString), 0, False)).Replace("[CrfContrato]", DvwBoletos("contrato", iLinha).Value.ToString.PadLeft(3, "0"c)).Replace("[CrfVrCorrida]", FdecimalMask(CDec(DvwBoletos("valor", iLinha).Value.ToString), True, False, 0)).Replace("[CrfPrefixo]", DvwBoletos("prefixo", iLinha).Value.ToString.PadLeft(3, "0"c)).Replace("[CrfTipoBol]", "B") + If((iLinha Mod 2 = 1) Or (iLinha = DvwBoletos.RowCount - 1), wLinhaFechaHtml, "")).Replace("{0}", vbCrLf)
                Next

                wTextoHtml = wTextoHtml.Replace("[Vencimento]", DtVencimentoTxt.Text)
                wTextoHtml = wTextoHtml.Replace("[Recibo]", DepositoTxt.Text)
                ' Combo index 0 maps to an empty label, 1 to "unidade" and 2 to "conveniada".
                wTextoHtml = wTextoHtml.Replace("[TpDepositante]", {"", "unidade", "conveniada"}(TpDepositanteCbx.SelectedIndex))
                wTextoHtml = wTextoHtml.Replace("[Depositante]", FSemAcentos(wTextoDepositante, 0, False))
                wTextoHtml = wTextoHtml.Replace("[Boletos]", wTextoBoletosHtml.ToString)

                wTextoHtml = wTextoHtml.Replace("[QtBoletos]", FInteiroMask(QtBoletosTxt.Text, 0, False))
                wTextoHtml = wTextoHtml.Replace("[VrBoletos]", FdecimalMask(VrBoletosTxt.Text, True, False, 0))
                wTextoHtml = wTextoHtml.Replace("[TxBoletos]", FdecimalMask(cDPT.TxBoletos, True, False, 0))
                wTextoHtml = wTextoHtml.Replace("[VrDeposito]", FdecimalMask(VrDepositoTxt.Text, True, False, 0))

                ' Bank 0 pads to "000", which is blanked; bank 1 shows as "001".
                wTextoHtml = wTextoHtml.Replace("[Banco]", cMtrDepositante.Banco.ToString.PadLeft(3, "0"c).Replace("000", ""))
                ' The agency check digit is appended only for a nonzero agency. For the account,
                ' the number must be nonzero and its check digit non-empty.
                wTextoHtml = wTextoHtml.Replace("[Agencia]", $"{cMtrDepositante.Agencia}{If(cMtrDepositante.Agencia = 0, "", "-" & cMtrDepositante.AgenciaDv)}")
                wTextoHtml = wTextoHtml.Replace("[Conta]", $"{cMtrDepositante.Conta}{If(cMtrDepositante.Conta = 0 Or cMtrDepositante.ContaDv = "", "", $"-{cMtrDepositante.ContaDv}")}")
                wTextoHtml = wTextoHtml.Replace("[PessoaTitular]", If(cMtrDepositante.PessoaTitular = 1, "CPF", If(cMtrDepositante.PessoaTitular = 2, "CNPJ", "")))
                ' When no account-holder document is stored (0), the depositor's own CPF/CNPJ is
                ' shown instead.
                wTextoHtml = wTextoHtml.Replace("[CpfCnpjTitular]", If(cMtrDepositante.CpfCnpjTitular = 0, FCpfCnpj(cMtrDepositante.Pessoa, cMtrDepositante.CpfCnpj, False), FCpfCnpj(cMtrDepositante.PessoaTitular, cMtrDepositante.CpfCnpjTitular, False)))
                wTextoHtml = wTextoHtml.Replace("[NomeTitular]", cMtrDepositante.NomeTitular)
                IO.File.WriteAllText(wNomeArquivoHtml, wTextoHtml)

                ' Pointing the browser control at the written file displays the finished receipt.
                Me.ImpressaoBrw.Url = New Uri(wNomeArquivoHtml)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Escapes characters that cmd.exe treats specially. Carets are doubled first, so the carets
    ''' added by the later replacements are not doubled again; % is doubled because batch files
    ''' expand it.
    ''' </summary>
    Private Function FEscaparBat(wTexto As String) As String
        Return If(wTexto, "").Replace("^", "^^").Replace("%", "%%").Replace("&", "^&").Replace("|", "^|").Replace("<", "^<").Replace(">", "^>")
    End Function
    ''' <summary>
    ''' Appends one deposit's ESC/P receipt to sw and increments wQtRecibos. If the summary query
    ''' fills no grid, nothing is written and nothing is counted.
    ''' </summary>
    Private Sub ImprimeRecibo(wDeposito As Integer, wPrefixo As Integer, wDtVencimento As Date, wQtBoletos As Integer, wVrBoletos As Decimal, wPcBoletos As Decimal, wTxBoletos As Decimal, wVrDeposito As Decimal)
        Dim wCabecalho, wCorpo As String
        Dim wPrimeiraVez As Boolean = True
        Dim wEmpresa, wLinha As Integer

        wCorpo = ""
        wLinha = 0
        Try
            wSelect = String.Format(wSelectResumoBoletos, vbCrLf, wDeposito)
            If FDvwFill(DvwResumoBoletos, JalviRenSql.Connection, wSelect, "", False, False, True, "") Then
                wSelect = String.Format(wSelectEmpresa, vbCrLf, FSqlNumeric(wDeposito, ",", True))
                wEmpresa = FInteiro(FSqlExecuteScalar(wSelect))
                ' The header uses ESC/P codes: ESC @ resets the printer, ESC C sets the page
                ' length to wLinhas lines, ESC x0 selects draft, and ESC E/ESC F switch bold on
                ' and off. The header takes 7 printed lines (title, blank, subtitle, blank,
                ' dashes, column names, dashes).
                wCabecalho = String.Format("{1}@{1}{2}{1}C{3}{1}x0{1}F{1}P{4}{1}E{6} Prefixo {7} - Emissao {8}{0}{0}" +
                                           "{1}ERecibo de deposito de voucher {9} - vencimento {10}{0}{0}" +
                                           "{11}{0}" +
                                           "    voucher  data         qru pref      valor contrato empresa{0}" +
                                           "{11}{1}F{0}",
                                           vbCrLf, wEsc, wEspacamento, Chr(wLinhas), Chr(18), Chr(14),
                                           FSemAcentos(lEmpresaDados(wEmpresa).NomeFantasia, 0, False),
                                           wPrefixo.ToString.PadLeft(3, "0"c),
                                           Now.Date.ToShortDateString,
                                           wDeposito.ToString.PadLeft(3, "0"c),
                                           wDtVencimento.ToShortDateString,
                                           "".PadRight(80, "-"c))
                For i As Integer = 0 To DvwResumoBoletos.RowCount - 1
                    ' A header is added before the first row, and again after a form feed
                    ' (Chr(12)) once wLinha reaches wLinhas - wMargem. Example: with 66 and 6, the
                    ' counter resets to 7 for the header and a break comes at 60, giving 53 rows
                    ' per page.
                    If wPrimeiraVez Or wLinha >= wLinhas - wMargem Then
                        wCorpo = wCorpo & If(wPrimeiraVez, "", Chr(12)) & wCabecalho
                        wPrimeiraVez = False
                        wLinha = 7
                    End If
                    wCorpo &= String.Format("{1} {2} {3} {4} {5}  {6} {7}{0}", vbCrLf,
                                            FInteiroMask(DvwResumoBoletos("voucher", i).Value, 11, False),
                                            Format(DvwResumoBoletos("data", i).Value, "dd/MM"),
                                            FInteiroMask(DvwResumoBoletos("qru", i).Value, 11, False),
                                            FInteiroMask(DvwResumoBoletos("prefixo", i).Value, 4, False),
                                            FdecimalMask(DvwResumoBoletos("valor", i).Value, True, False, 10),
                                            FInteiroMask(DvwResumoBoletos("contrato", i).Value, 7, False),
                                            FSemAcentos(FTexto(DvwResumoBoletos("empresa", i).Value, 0), 25, False))
                    wLinha += 1
                Next
                ' The totals need 4 lines. If fewer remain, a form feed and a new header come
                ' first; the totals are then printed in bold. With no rows, wLinha stays 0 and the
                ' totals print without a header.
                wCorpo = wCorpo & If(wLinha <= wLinhas - wMargem - 4, vbCrLf, Chr(12) & wCabecalho) & wEsc & "E"
                wCorpo = wCorpo + $"{wQtBoletos} voucher{If(wQtBoletos = 1, "", "s")} / bruto{FdecimalMask(wVrBoletos, True, False, 14)}".PadLeft(45) + vbCrLf
                ' With ValorBrutoNoRecibo set, only the gross line is printed; the discount and
                ' net lines are left out.
                If Not ValorBrutoNoRecibo Then
                    wCorpo = wCorpo + $"{FdecimalMask(wPcBoletos, True, False, 0)}% / desconto{FdecimalMask(wTxBoletos, True, False, 11)}".PadLeft(45) + vbCrLf
                    wCorpo = wCorpo + $"{Format(wDtVencimento, "dd/MM/yyyy")} / liquido{FdecimalMask(wVrDeposito, True, False, 12)}".PadLeft(45)
                End If
                ' Bold is switched off and the page is ejected, so the next receipt appended to sw
                ' starts on a fresh page.
                wCorpo = wCorpo & wEsc & "F" & Chr(12)
                sw.Write(wCorpo)
                wQtRecibos += 1
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
End Class
