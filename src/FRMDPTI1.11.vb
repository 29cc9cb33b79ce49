Imports System.Data.SqlClient

Partial Public Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    ''' <summary>The fee fields are hidden when the setting "FRMDPTI1-ocultar taxa" is on.</summary>
    Private Sub FExibirOuOcultarTaxa()
        ' The label and the three fee boxes share one Visible flag, so they always hide and show
        ' together.
        For Each wCtl As Control In New Control() {PcBoletosLbl, PcBoletosTxt, TxBoletosTxt, TxWappaTxt}
            wCtl.Visible = Not OcultarTaxa
        Next
    End Sub

    ''' <summary>
    ''' Informed totals (vouchers + Wappa, less the fee of PcBoletosTxt) and the totals launched in
    ''' the RD (cDPT).
    ''' </summary>
    Private Sub FExibirTotais()
        ' The informed gross is the sum of the two informed values. The fee is the gross times
        ' PcBoletos, rounded to 2 places, and the deposit is the gross less that fee: 1000.00 at
        ' 3.5 gives a fee of 35.00 and a deposit of 965.00.
        Dim wVrBrutoInf As Decimal = Fdecimal(VrBoletosInfTxt.Text) + Fdecimal(VrWappaInfTxt.Text)
        VrBrutoInfTxt.Text = FdecimalMask(wVrBrutoInf, True, False, 0)
        VrDepositoInfTxt.Text = FdecimalMask(wVrBrutoInf - Math.Round(wVrBrutoInf * Fdecimal(PcBoletosTxt.Text) / 100D, 2), True, False, 0)
        ' The informed part works without an RD; the launched totals below need cDPT.
        If cDPT Is Nothing Then Exit Sub
        QtBoletosTxt.Text = cDPT.QtBoletos : VrBoletosTxt.Text = FdecimalMask(cDPT.VrBoletos, True, False, 0) : TxBoletosTxt.Text = FdecimalMask(cDPT.TxBoletos, True, False, 0)
        QtWappaTxt.Text = cDPT.QtWappa : VrWappaTxt.Text = FdecimalMask(cDPT.VrWappa, True, False, 0) : TxWappaTxt.Text = FdecimalMask(cDPT.TxWappa, True, False, 0)
        ' The launched gross is recomputed from the two launched values, while the net is the
        ' stored DptVrDeposito, which GravarCrf and the removal of rides keep up to date.
        VrBrutoTxt.Text = FdecimalMask(cDPT.VrBoletos + cDPT.VrWappa, True, False, 0)
        VrDepositoTxt.Text = FdecimalMask(cDPT.VrDeposito, True, False, 0)
    End Sub

    ''' <summary>Origin and destination lose the leading number and the trailing city when Enter is pressed (FOrigemDestino).</summary>
    Private Sub FRetirarInicioFim(sender As Object, e As KeyPressEventArgs)
        ' Only Enter applies FOrigemDestino; text left with Tab or a click is not changed.
        If e.KeyChar = ChrW(Keys.Enter) Then CType(sender, TextBox).Text = FOrigemDestino(CType(sender, TextBox).Text)
    End Sub

    ''' <summary>Wappa rides keep the data that came with them; the other emitters type them in.</summary>
    Private Sub EmitenteCbx_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The handler acts only while a ride is being included or changed; during a query the
        ' fields stay as they are.
        If Not {EOperacao.BoletoInclusao, EOperacao.BoletoAlteracao}.Contains(wOperacao) Then Exit Sub
        ' SelectedIndex is compared with ECrfEmitente values, so the combo items must keep the
        ' order of that enum.
        If {ECrfEmitente.WappaPendente, ECrfEmitente.WappaPaga}.Contains(EmitenteCbx.SelectedIndex) Then
            WappaCamposReadOnly()
        Else
            ' For any emitter other than the two listed, passing False opens the ride fields for
            ' typing.
            FTxtReadOnly({CrfContratoTxt, CrfDataTxt, CrfInicioTxt, CrfTerminoTxt, CrfKmTotalTxt, CrfMatriculaTxt, CrfCcTxt, CrfVoucherTxt,
                          CrfUsuarioTxt, CrfOrigemTxt, CrfDestinoTxt, CrfExtra1Txt, CrfExtra2Txt}, False, False, True, True, True)
        End If
    End Sub

    ''' <summary>Ride key of the typed QRU: own rides are prestador 1, a conveniada's rides carry its contract.</summary>
    Private Function FQruPrestador() As Integer
        ' The RD's Matricula is used as prestador only when the emitter is Conveniada and the RD's
        ' depositor type is 2; every other case uses 1. And evaluates both sides, so cDPT must be
        ' set before this is called.
        Return If(EmitenteCbx.SelectedIndex = ECrfEmitente.Conveniada And cDPT.TpDepositante = 2, cDPT.Matricula, 1)
    End Function

    ''' <summary>
    ''' Reads the typed QRU into CRFcorrida. A ride already in another RD, cancelled or already
    ''' billed cannot be deposited; a new ride (not found) is accepted.
    ''' </summary>
    Private Function FCrfQruValida(wOperacao As Integer) As Boolean
        Dim wErro As String = ""
        ' The QRU must pass FValorValido (10 digits, 0 decimals) before any read is made.
        If Not FValorValido(CrfQruTxt, 10, 0) Then Return False
        ' The key is the triple prestador, QRU type and QRU. FCrfBoletoValido and GravarCrf build
        ' the same triple through FQruPrestador, so all three look at the same ride.
        CRFcorrida = New CRF(FQruPrestador(), FInteiro(CrfTipoQruTxt.Text), CLng(FInteiro(CrfQruTxt.Text)))
        ' Only a ride that was found is checked; any other read status means a new QRU, which is
        ' accepted.
        If CRFcorrida.StatusLeitura = 1 Then
            ' Each later check overwrites wErro, so when several apply the message shown is the
            ' last one: billed over cancelled over another RD. A ride already in this same RD
            ' passes the first check.
            If CRFcorrida.Deposito > 0 And CRFcorrida.Deposito <> cDPT.Deposito Then wErro = $"QRU já depositada no RD {CRFcorrida.Deposito}"
            If CRFcorrida.Situacao = ECrfSituacao.Cancelada Then wErro = "QRU cancelada"
            If CRFcorrida.Fatura > 0 Then wErro = $"QRU já faturada ({CRFcorrida.Fatura})"
        End If
        ' The box turns Tomato on an error and back to the window color when clear, so its color
        ' always follows the last check.
        FTxtTextoCor(CrfQruTxt, CrfQruTxt.Text, If(wErro = "", SystemColors.Window, Color.Tomato))
        ' FSemErrosAlertas with an empty text counts as success; callers leave on False.
        Return FSemErrosAlertas(wErro, "")
    End Function

    ''' <summary>The voucher number may not stand on another ride.</summary>
    Private Function FCrfBoletoValido(wOperacao As EOperacao) As Boolean
        Dim wOutra As Integer = 0
        ' The voucher is optional: an empty box is accepted without a query.
        If CrfBoletoTxt.Text = "" Then Return True
        If Not FValorValido(CrfBoletoTxt, 14, 0) Then Return False
        ' Other rides carrying the same voucher number are counted, and the ride being saved is
        ' left out by its own key. Re-saving a ride with its own voucher therefore counts 0.
        Using wCmd As New SqlCommand("select count(1) from TB_CRF where CrfBoleto=@Boleto and not (CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru)", JalviRenSql.Connection)
            ' Only the digits of the typed voucher are compared.
            wCmd.Parameters.AddWithValue("@Boleto", CLng(FSoAlgarismos(CrfBoletoTxt.Text)))
            wCmd.Parameters.AddWithValue("@Prestador", FQruPrestador())
            wCmd.Parameters.AddWithValue("@TipoQru", FInteiro(CrfTipoQruTxt.Text))
            wCmd.Parameters.AddWithValue("@Qru", CLng(FInteiro(CrfQruTxt.Text)))
            wOutra = FInteiro(wCmd.ExecuteScalar)
        End Using
        FTxtTextoCor(CrfBoletoTxt, CrfBoletoTxt.Text, If(wOutra = 0, SystemColors.Window, Color.Tomato))
        Return FSemErrosAlertas(If(wOutra = 0, "", "Voucher já lançado em outra corrida"), "")
    End Function

    ''' <summary>
    ''' Opens the RD typed in DepositoTxt (0 starts a new one) and lists its rides in DvwBoletos.
    ''' SoOBoletoEditado lists only the ride chosen in the billing summary (wEditar...).
    ''' </summary>
    Private Sub PesquisarDpt(SoOBoletoEditado As Boolean)
        Try
            ' An RD number of 0 starts a new RD instead of reading one.
            If FInteiro(DepositoTxt.Text) = 0 Then
                ' The setting blocks only new RDs; existing ones still open below.
                If NaoAceitarNovosRds Then FSemErrosAlertas("Não é permitido incluir novos RDs", "") : Exit Sub
                cDPT = New DPT(0)
                wOperacao = EOperacao.DepositoInclusao
                ' For a new RD the header fields are opened for typing, the date starts at today
                ' and the type at position 0, and the rides grid is cleared.
                FTxtReadOnly({DepositanteTxt, DtDepositoTxt, QtBoletosInfTxt, VrBoletosInfTxt, QtWappaInfTxt, VrWappaInfTxt}, False, True, True, True, True)
                DtDepositoTxt.Text = Today.ToShortDateString
                TpDepositanteCbx.Enabled = True : TpDepositanteCbx.SelectedIndex = 0
                FDvwClear(DvwBoletos)
                TpDepositanteCbx.Focus()
                Exit Sub
            End If
            ' cDPT is replaced by this read before the existence check below.
            cDPT = New DPT(FInteiro(DepositoTxt.Text))
            ' StatusLeitura 0 means that no RD has that number.
            If cDPT.StatusLeitura = 0 Then FSemErrosAlertas("RD inexistente", "") : Exit Sub
            wOperacao = EOperacao.DepositoConsulta
            cIblTotais = New IblTotais(cDPT.Deposito)
            TpDepositanteCbx.SelectedIndex = cDPT.TpDepositante : TpDepositanteCbx.Enabled = False
            ' The depositor shown is the prefix for type 1 and the contract (Matricula) for any
            ' other type.
            DepositanteTxt.Text = If(cDPT.TpDepositante = 1, cDPT.Prefixo.ToString, cDPT.Matricula.ToString)
            FDepositanteValido()
            DtDepositoTxt.Text = cDPT.DtDeposito.ToShortDateString
            ' Date.MinValue stands for no due date and is shown as an empty box.
            DtVencimentoTxt.Text = If(cDPT.DtVencimento = Date.MinValue, "", cDPT.DtVencimento.ToShortDateString)
            QtBoletosInfTxt.Text = cDPT.QtBoletosInf : VrBoletosInfTxt.Text = FdecimalMask(cDPT.VrBoletosInf, True, False, 0)
            QtWappaInfTxt.Text = cDPT.QtWappaInf : VrWappaInfTxt.Text = FdecimalMask(cDPT.VrWappaInf, True, False, 0)
            PcBoletosTxt.Text = cDPT.PcBoletos
            ' The invoice fields are filled only for a type 2 depositor; for other types they are
            ' not touched here.
            If cDPT.TpDepositante = 2 Then
                FaturaNumeroTxt.Text = cDPT.FaturaNumero
                FaturaEmitidaEmTxt.Text = cDPT.FaturaEmitidaEm.ToShortDateString
                FaturaRecebidaEmTxt.Text = cDPT.FaturaRecebidaEm.ToShortDateString
                FaturaVencimentoTxt.Text = cDPT.FaturaVencimento.ToShortDateString
                FaturaVrLiquidoTxt.Text = FdecimalMask(cDPT.FaturaVrLiquido, True, False, 0)
            End If
            ' Once an RD is opened its header fields are locked.
            FTxtReadOnly({DepositanteTxt, DtDepositoTxt, QtBoletosInfTxt, VrBoletosInfTxt, QtWappaInfTxt, VrWappaInfTxt}, True, False, True, True, True)
            FExibirTotais()
            ' The filter limits the grid to the RD. With SoOBoletoEditado the key in wEditar... is
            ' added: RD 120 and ride 5/1/3344 give "CrfDeposito=120 and CrfPrestador=5 and
            ' CrfTipoQru=1 and CrfQru=3344".
            wWhere = $"CrfDeposito={cDPT.Deposito}" & If(SoOBoletoEditado, $" and CrfPrestador={wEditarPrestador} and CrfTipoQru={wEditarTipoQru} and CrfQru={wEditarQru}", "")
            ' The template aCrfSelect(0) receives a line break, the image address prefix of
            ' company data 1 as a SQL string, the filter and the sort order.
            wSelect = String.Format(aCrfSelect(0), vbCrLf, FSqlStr(lEmpresaDados(1).ImgSrc, True, ""), wWhere, "CrfPrestador, CrfTipoQru, CrfQru")
            FDvwFill(DvwBoletos, wSelect, aCrfSelect(2), "", "", True)
            FTxtTextoCor(StatusTxt, $"RD {cDPT.Deposito}: {DvwBoletos.RowCount} corridas", Color.LightGreen)
            ' The first ride is shown in the fields only in a full listing; the single-ride
            ' listing leaves the fields to EditarBoleto.
            If DvwBoletos.RowCount > 0 And Not SoOBoletoEditado Then ExibirDadosCrf(0)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Shows the ride on row RowIndex of DvwBoletos, with its voucher image.</summary>
    Private Sub ExibirDadosCrf(RowIndex As Integer)
        ' A row index outside the grid leaves the fields as they are.
        If RowIndex < 0 Or RowIndex >= DvwBoletos.RowCount Then Exit Sub
        ' wCampo reads a cell as text by the column header given in aCrfSelect, so those header
        ' names must stay in step with this code.
        Dim wCampo = Function(wColuna As String) FTexto(DvwBoletos(wColuna, RowIndex).Value)
        CrfTipoQruTxt.Text = wCampo("tipo qru") : CrfQruTxt.Text = wCampo("qru") : CrfBoletoTxt.Text = wCampo("voucher")
        CrfVoucherTxt.Text = wCampo("voucher/boleto") : CrfContratoTxt.Text = wCampo("contrato") : CrfVrCorridaTxt.Text = wCampo("valor")
        ' The date is converted from the raw cell value and not from its text; an empty cell gives
        ' an empty box.
        CrfPrefixoTxt.Text = wCampo("prefixo") : CrfDataTxt.Text = If(wCampo("data") = "", "", CDate(DvwBoletos("data", RowIndex).Value).ToShortDateString)
        ' Left 5 keeps hours and minutes: "08:30:00" becomes "08:30".
        CrfInicioTxt.Text = Strings.Left(wCampo("início"), 5) : CrfTerminoTxt.Text = Strings.Left(wCampo("término"), 5) : CrfKmTotalTxt.Text = wCampo("km")
        CrfMatriculaTxt.Text = wCampo("matrícula") : CrfCcTxt.Text = wCampo("cc") : CrfUsuarioTxt.Text = wCampo("usuário")
        CrfOrigemTxt.Text = wCampo("origem") : CrfDestinoTxt.Text = wCampo("destino")
        CrfExtra1Txt.Text = wCampo("extra1") : CrfExtra2Txt.Text = wCampo("extra2")
        ValorImagemTxt.Text = wCampo("vr.imagem") : IdImagemTxt.Text = wCampo("id")
        ' An emitter code past the last combo item is clamped to the last item: code 6 with 5
        ' items gives index 4.
        EmitenteCbx.SelectedIndex = Math.Min(FInteiro(DvwBoletos("emitente", RowIndex).Value), EmitenteCbx.Items.Count - 1)
        ' An empty URL clears the picture.
        BoletoPbx.ImageLocation = If(wCampo("url") = "", Nothing, wCampo("url"))
    End Sub

    ''' <summary>
    ''' Opens the ride on row RowIndex for change (the first row of a new search when called from
    ''' the billing summary) and puts the cursor on the field of the clicked column.
    ''' </summary>
    Private Sub EditarBoleto(RowIndex As Integer, ColumnIndex As Integer, DoResumo As Boolean)
        If RowIndex < 0 Or RowIndex >= DvwBoletos.RowCount Then Exit Sub
        ' From the billing summary the first tab is selected so that the ride fields can be seen.
        If DoResumo Then DepositoTbc.SelectedIndex = 0
        ExibirDadosCrf(RowIndex)
        wOperacao = EOperacao.BoletoAlteracao
        ' The ride is read by the row's own prestador column, not by FQruPrestador.
        CRFcorrida = New CRF(FInteiro(DvwBoletos("prestador", RowIndex).Value), FInteiro(DvwBoletos("tipo qru", RowIndex).Value), CLng(FInteiro(DvwBoletos("qru", RowIndex).Value)))
        ' The ...Ant fields keep the values shown before the user edits them.
        wCrfPrefixoAnt = CrfPrefixoTxt.Text : wCrfVoucherAnt = CrfVoucherTxt.Text : wCrfDataAnt = CrfDataTxt.Text : wCrfInicioAnt = CrfInicioTxt.Text
        wCrfTerminoAnt = CrfTerminoTxt.Text : wCrfKmTotalAnt = CrfKmTotalTxt.Text : wCrfMatriculaAnt = CrfMatriculaTxt.Text : wCrfCcAnt = CrfCcTxt.Text
        wCrfUsuarioAnt = CrfUsuarioTxt.Text : wCrfOrigemAnt = CrfOrigemTxt.Text : wCrfDestinoAnt = CrfDestinoTxt.Text
        wCrfExtra1Ant = CrfExtra1Txt.Text : wCrfExtra2Ant = CrfExtra2Txt.Text
        ' ExibirDadosCrf set the emitter while wOperacao was not yet BoletoAlteracao, so the rule
        ' for editable fields is applied again here.
        EmitenteCbx_SelectedIndexChanged(EmitenteCbx, EventArgs.Empty)
        ' The key fields stay locked while a ride is being changed.
        FTxtReadOnly({CrfQruTxt, CrfTipoQruTxt}, True, False, True, True, True)
        Dim wTxt As Control = Nothing
        ' The field's name is built from the clicked column's DataPropertyName without dots, so
        ' "Km.Total" finds CrfKmTotalTxt. Column 0, or no match, puts the cursor on
        ' CrfVrCorridaTxt.
        If ColumnIndex > 0 Then wTxt = Controls.Find("Crf" & DvwBoletos.Columns(ColumnIndex).DataPropertyName.Replace(".", "") & "Txt", True).FirstOrDefault
        If wTxt IsNot Nothing Then wTxt.Focus() Else CrfVrCorridaTxt.Focus()
        ' From here Enter saves the ride.
        AcceptButton = GravarBtn
    End Sub

    ''' <summary>
    ''' Saves the ride shown (new or changed) into the RD: the ride row in TB_CRF (inserted when the
    ''' QRU does not exist) and the RD totals in TB_DPT, in one transaction; then reloads the RD.
    ''' </summary>
    Private Sub GravarCrf()
        Dim wStatus As String = ""
        Try
            ' The checks run in this order, and the first one that fails stops the save before any
            ' SQL runs.
            If Not FCrfVrCorridaValido(wOperacao) Then Exit Sub
            If Not FQruPrefixoValido() Then FSemErrosAlertas("Prefixo com erro", "") : Exit Sub
            If Not IsDate(CrfDataTxt.Text) Then FSemErrosAlertas("Data com erro", "") : Exit Sub
            If Not FCrfContratoValido() Then Exit Sub
            If Not FCrfBoletoValido(wOperacao) Then Exit Sub
            ' The batch inserts the ride with situation 2 when its key is missing, then attaches
            ' it to the RD with situation 3, but only when its current deposit is one of the
            ' listed values or this RD. Otherwise @@RowCount is 0 and the text comes back as the
            ' result. The RD totals are then recounted from its rides with emitters other than 3
            ' and 4, and DptVrDeposito = Vr - Tx plus the other net. A ride of 80.00 at 2.5 gets a
            ' fee of round(2.000, 2) = 2.00. The result is '' on success or a message; the catch
            ' rolls back.
            Dim wSql As String = "begin try" & vbCrLf &
                "  begin tran" & vbCrLf &
                "    if not exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru)" & vbCrLf &
                "       insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfSituacao) values (@Prestador, @TipoQru, @Qru, 2)" & vbCrLf &
                "    update TB_CRF set CrfDeposito=@Deposito, CrfSituacao=3, CrfEmitente=@Emitente, CrfBoleto=@Boleto, CrfVoucher=@Voucher, CrfContrato=@Contrato," & vbCrLf &
                "           CrfVrCorrida=@VrCorrida, CrfVrDepositado=@VrCorrida, CrfPcTaxa=@PcTaxa, CrfVrTaxa=round(@VrCorrida*@PcTaxa/100.00, 2), CrfPrefixo=@Prefixo," & vbCrLf &
                "           CrfData=@Data, CrfInicio=@Inicio, CrfTermino=@Termino, CrfKmTotal=@KmTotal, CrfMatricula=@Matricula, CrfCc=@Cc, CrfUsuario=@Usuario," & vbCrLf &
                "           CrfOrigem=@Origem, CrfDestino=@Destino, CrfExtra1=@Extra1, CrfExtra2=@Extra2, CrfTpDepositante=@TpDepositante, CrfDepositante=@Depositante," & vbCrLf &
                "           CrfDtHrDeposito=SysDateTime(), CrfUsuarioDep=@Usuario_, CrfId=isnull(@Id, CrfId)" & vbCrLf &
                "           where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and isnull(CrfDeposito,0) in (0, -1, -2, 999999999, @Deposito)" & vbCrLf &
                "    if @@RowCount=0 select 'Corrida depositada em outro RD' else" & vbCrLf &
                "    begin" & vbCrLf &
                "      update TB_DPT set DptQtBoletos=T.Qt, DptVrBoletos=T.Vr, DptTxBoletos=T.Tx, DptVrDeposito=T.Vr-T.Tx+isnull(DptVrWappa,0)-isnull(DptTxWappa,0), DptDtHrAlt=SysDateTime(), DptUsuarioAlt=@Usuario_" & vbCrLf &
                "             from (select count(1)[Qt], isnull(sum(CrfVrCorrida),0)[Vr], isnull(sum(CrfVrTaxa),0)[Tx] from TB_CRF where CrfDeposito=@Deposito and CrfEmitente not in (3, 4))[T] where DptDeposito=@Deposito" & vbCrLf &
                "      update TB_IBL set IblPrestador=@Prestador, IblTipoQru=@TipoQru, IblQru=@Qru where IblId=@Id and IblDeposito=@Deposito" & vbCrLf &
                "      select ''" & vbCrLf &
                "    end" & vbCrLf &
                "  commit tran" & vbCrLf &
                "end try" & vbCrLf &
                "begin catch" & vbCrLf &
                "  rollback tran" & vbCrLf &
                "  select 'Não foi possível gravar a corrida'" & vbCrLf &
                "end catch"
            Using wCmd As New SqlCommand(wSql, JalviRenSql.Connection)
                With wCmd.Parameters
                    ' @Prestador comes from FQruPrestador, the same key used by the checks above.
                    .AddWithValue("@Prestador", FQruPrestador()) : .AddWithValue("@TipoQru", FInteiro(CrfTipoQruTxt.Text)) : .AddWithValue("@Qru", CLng(FInteiro(CrfQruTxt.Text)))
                    .AddWithValue("@Deposito", cDPT.Deposito) : .AddWithValue("@Emitente", EmitenteCbx.SelectedIndex)
                    ' An empty voucher box goes as NULL; otherwise only its digits are stored.
                    .AddWithValue("@Boleto", If(CrfBoletoTxt.Text = "", DBNull.Value, CObj(CLng(FSoAlgarismos(CrfBoletoTxt.Text)))))
                    .AddWithValue("@Voucher", If(CrfVoucherTxt.Text = "", DBNull.Value, CObj(CLng(FSoAlgarismos(CrfVoucherTxt.Text)))))
                    .AddWithValue("@Contrato", FInteiro(CrfContratoTxt.Text)) : .AddWithValue("@VrCorrida", Fdecimal(CrfVrCorridaTxt.Text))
                    .AddWithValue("@PcTaxa", cDPT.PcBoletos) : .AddWithValue("@Prefixo", FInteiro(CrfPrefixoTxt.Text))
                    .AddWithValue("@Data", CDate(CrfDataTxt.Text))
                    .AddWithValue("@Inicio", CrfInicioTxt.Text) : .AddWithValue("@Termino", CrfTerminoTxt.Text) : .AddWithValue("@KmTotal", FInteiro(CrfKmTotalTxt.Text))
                    .AddWithValue("@Matricula", CrfMatriculaTxt.Text) : .AddWithValue("@Cc", If(CrfCcTxt.Text = "", DBNull.Value, CObj(CrfCcTxt.Text))) : .AddWithValue("@Usuario", CrfUsuarioTxt.Text)
                    .AddWithValue("@Origem", CrfOrigemTxt.Text) : .AddWithValue("@Destino", CrfDestinoTxt.Text)
                    .AddWithValue("@Extra1", CrfExtra1Txt.Text) : .AddWithValue("@Extra2", CrfExtra2Txt.Text)
                    ' A missing image id goes as NULL, which keeps the ride's current CrfId
                    ' through isnull and makes the TB_IBL update match no row. @Depositante is the
                    ' RD's Matricula for both depositor types.
                    .AddWithValue("@Id", If(FInteiro(IdImagemTxt.Text) = 0, DBNull.Value, CObj(CLng(FInteiro(IdImagemTxt.Text))))) : .AddWithValue("@TpDepositante", cDPT.TpDepositante) : .AddWithValue("@Depositante", cDPT.Matricula) : .AddWithValue("@Usuario_", wpLogin)
                End With
                ' ExecuteScalar returns the first column of the first select the batch produces:
                ' '' or a message.
                wStatus = FTexto(wCmd.ExecuteScalar)
            End Using
            If Not FSemErrosAlertas(wStatus, "") Then Exit Sub
            wOperacao = EOperacao.BoletoConsulta
            ' After a save the RD is reloaded in full, which refreshes the totals and the grid.
            PesquisarDpt(False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>An RD number opens it (0 starts a new one); an empty number lists the RDs of the filter.</summary>
    Private Sub DepositoPesquisarBtn_Click(sender As Object, e As EventArgs) Handles DepositoPesquisarBtn.Click
        ' Only a blank box lists RDs, so "0" still starts a new RD.
        If DepositoTxt.Text.Trim = "" Then ListarDepositos() Else PesquisarDpt(False)
    End Sub

    ''' <summary>The depositor caption and its place follow the type: unidade (prefix) or conveniada (contract).</summary>
    Private Sub TpDepositanteCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TpDepositanteCbx.SelectedIndexChanged
        ' The handler can fire before the caption arrays exist, and it does nothing in that case
        ' or when there is no selection.
        If aTpDepositante Is Nothing Or TpDepositanteCbx.SelectedIndex < 0 Then Exit Sub
        ' The caption and its position come from two arrays indexed by the depositor type.
        TpDepositanteLbl.Text = aTpDepositante(TpDepositanteCbx.SelectedIndex)
        TpDepositanteLbl.Location = aTpDepositanteLocation(TpDepositanteCbx.SelectedIndex)
    End Sub

    ''' <summary>A new ride in the RD shown: the ride fields are cleared and opened, starting at the QRU.</summary>
    Private Sub NovoBoletoBtn_Click(sender As Object, e As EventArgs) Handles NovoBoletoBtn.Click
        ' OrElse keeps Deposito from being read when cDPT is Nothing. An RD with a number of 0 or
        ' less cannot take rides.
        If cDPT Is Nothing OrElse cDPT.Deposito <= 0 Then FSemErrosAlertas("Pesquise o RD", "") : Exit Sub
        wOperacao = EOperacao.BoletoInclusao
        FTxtReadOnly({CrfQruTxt, CrfBoletoTxt, CrfContratoTxt, CrfVrCorridaTxt, CrfPrefixoTxt, CrfVoucherTxt, CrfDataTxt, CrfInicioTxt, CrfTerminoTxt, CrfKmTotalTxt,
                      CrfMatriculaTxt, CrfCcTxt, CrfUsuarioTxt, CrfOrigemTxt, CrfDestinoTxt, CrfExtra1Txt, CrfExtra2Txt}, False, True, True, True, True)
        ' The QRU type starts at 1, and the image fields are cleared so that a save without an
        ' image sends @Id as NULL.
        CrfTipoQruTxt.Text = "1" : ValorImagemTxt.Text = "" : IdImagemTxt.Text = ""
        ' The default emitter follows the depositor type: Conveniada for type 2 and Propria for
        ' any other type.
        EmitenteCbx.SelectedIndex = If(cDPT.TpDepositante = 2, ECrfEmitente.Conveniada, ECrfEmitente.Propria)
        AcceptButton = GravarBtn
        CrfQruTxt.Focus()
    End Sub

    ''' <summary>A new ride is read as soon as its QRU is typed (FCrfQruValida).</summary>
    Private Sub CrfQruTxt_LostFocus(sender As Object, e As EventArgs) Handles CrfQruTxt.LostFocus
        ' This runs only while a ride is being included. The result is not used here: the check
        ' shows its alert and colors the box.
        If wOperacao = EOperacao.BoletoInclusao And CrfQruTxt.Text <> "" Then FCrfQruValida(wOperacao)
    End Sub

End Class
