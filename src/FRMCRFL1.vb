''' <summary>
''' Lists rides (corridas) with CrfFormaPagto=8 that are not yet deposited, and lets the user
''' release, block or apply a listed adjustment to the selected ones. On load it reads limits and
''' filters from settings and optionally runs a configured update. It then runs aUpdateCrf to mark
''' each qualifying ride as released (-2) or blocked (-1) in CrfDeposito, and fills the grid through
''' ExibirCorridas. Each SQL array keeps its template in slot 0 and the String.Format result in slot
''' 1, so slot 1 is rebuilt before every run. The buttons run per-row updates keyed by prestador,
''' tipo QRU and QRU, then re-query the grid or edit its status cells.
''' </summary>
Public Class FRMCRFL1
    ''' <summary>
    ''' Placeholders are {0} line break, {1} minimum value, {2} maximum value, {3} start date, {4}
    ''' login, {5} the contracts-without-limit clause placed inside the CASE test, and {6} the extra
    ''' WHERE text. Rides already at -1 or -2 keep their mark; others become -2 when their value is
    ''' within the limits or their contract is listed, else -1. For example, with limits 10 to 500,
    ''' a 600 ride on an unlisted contract gets -1 and a 50 ride gets -2. The final select returns
    ''' the updated row count.
    ''' </summary>
    Private aUpdateCrf() As String = {"declare @VrMinimo      numeric(12,2)={1}{0}" &
                                           "        @VrMaximo      numeric(12,2)={2}{0}" &
                                           "        @DataInicial   date={3}{0}" &
                                           "        @DepositadoPor varchar(50)={4}{0}" &
                                           "        @DepositadoEm  datetime=SysDateTime(){0}{0}" &
                                           "update  TB_CRF set CrfDeposito=case when isnull(CrfDeposito,0) in (-1, -2) then CrfDeposito when CrfVrCorrida between @VrMinimo and @VrMaximo{5} then -2 else -1 end,{0}" &
                                           "                   CrfUsuarioDep=@DepositadoPor, CrfDtHrDeposito=@DepositadoEm,{0}" &
                                           "                   CrfVrDescontoCli=case when CrfSituacao=5 then CrfVrDescontoCli else isnull(dbo.fCrfVrDescontoCli(CrfPrestador, CrfTipoQru, CrfQru),0.00) end,{0}" &
                                           "                   CrfVrDescontoMot=isnull(dbo.fCrfVrDescontoMot(CrfPrestador, CrfTipoQru, CrfQru),0.00),{0}" &
                                           "                   CrfSituacao=case when CrfSituacao=2 then 3 else CrfSituacao end from TB_CRF{0}" &
                                           "        left join  TB_CLD on CldContrato=CrfContrato{0}" &
                                           "        where CrfData>=@DataInicial and CrfSituacao>=2 and CrfFormaPagto=8 and IsNull(CrfDeposito,0)<=0 and CrfVrCorrida<>0 and CrfUnidade>0 and CldSituacao=1 {6}{0}" &
                                           "select  @@RowCount",
                                           "---"}
    ''' <summary>
    ''' Status is derived from CrfDeposito: -2 gives '3-liberada' only when TB_MTR has the ride's
    ''' unit, -1 gives '2-bloqueada', and anything else, including -2 without a matching unit, gives
    ''' '1-com erro'. The leading digit is what ExibirCorridas tallies, and the text after it is
    ''' what FLiberarOuBloquear matches. The slots after the SQL are passed unchanged to FDvwFill.
    ''' </summary>
    Private aSelectCrf() As String = {"declare @DataInicial date={1}{0}" &
                                           "select  case when isnull(CrfDeposito,0)=-2 and MtrMatricula>0 then '3-liberada' when isnull(CrfDeposito,0)=-1 then '2-bloqueada' else '1-com erro' end[status],{0}" &
                                           "        CrfQru[qru], CrfData[data], CrfInicio[hora], CrfKmTotal[km], CrfVrCorrida[valor], CrfPerfil[perfil], CrfPrefixoQru[pref QRU], CrfPrefixo[pref],{0}" &
                                           "        MtrMatricula[matr], CrfContrato[CT], isnull(CldNomeFantasia, CldNome)[empresa], case when CrfUnidade is null then 'motorista inexistente'{0}" &
                                           "        when CldContrato is null then 'contrato inexistente' when CldSituacao>1 then 'contrato inativo' else '' end[obs], CrfOrigem[origem], CrfDestino[destino],{0}" &
                                           "        CrfPrestador[prest], CrfTipoQru[tipo qru] from TB_CRF{0}" &
                                           "        left  join TB_CLD on CldContrato=CrfContrato{0}" &
                                           "        left  join TB_MTR on MtrMatricula=CrfUnidade{0}" &
                                           "        where CrfData>=@DataInicial and CrfSituacao>=2 and CrfFormaPagto=8 and IsNull(CrfDeposito,0)<=0 and CrfVrCorrida<>0 {2}{0}" &
                                           "        order by [status], [valor] desc",
                                           "---",
                                           "T║80|I║65|D|HM|I|V|TC|TD|I║#000|I|I|T║120|T║120|T|T|I|I",
                                           "Nenhuma corrida encontrada",
                                           "Corridas pendentes, bloqueadas e liberadas",
                                           "True"}
    Private aLiberarOuBloquearCrf() As String = {"declare @Prestador     int={1}{0}" &
                                                      "        @TipoQru       tinyint={2}{0}" &
                                                      "        @Qru           int={3}{0}" &
                                                      "        @Acao          char(1)={4}{0}" &
                                                      "        @AlterarRdDe   int,{0}" &
                                                      "        @AlterarRdPara int{0}{0}" &
                                                      "if @Acao='L'{0}" &
                                                      "   begin{0}" &
                                                      "     set @AlterarRdDe=-1{0}" &
                                                      "     set @AlterarRdPara=-2{0}" &
                                                      "   end{0}{0}" &
                                                      "if @Acao='B'{0}" &
                                                      "   begin{0}" &
                                                      "     set @AlterarRdDe=-2{0}" &
                                                      "     set @AlterarRdPara=-1{0}" &
                                                      "   end{0}{0}" &
                                                      "update  TB_CRF set CrfDeposito=@AlterarRdPara where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfDeposito=@AlterarRdDe{0}" &
                                                      "select  @@RowCount",
                                                      "---"}
    Private wEletronicoValorMinimo As Decimal
    Private wEletronicoValorMaximo As Decimal
    Private wEletronicoContratosSemLimiteDeValor As String
    ''' <summary>
    ''' Empty when no contracts are configured; otherwise the " or CrfContrato in (...)" text
    ''' inserted into the CASE of aUpdateCrf.
    ''' </summary>
    Private wEletronicoWhereContratosSemLimiteDeValor As String
    ''' <summary>
    ''' Never earlier than today minus wEletronicoPagarRealizadasAteNDias days; see the clamp in the
    ''' Load handler.
    ''' </summary>
    Private wEletronicoPagarAPartirDe As Date
    Private wEletronicoPagarRealizadasAteNDias As UInt16
    Private wEletronicoDesconsiderarTransbordoParaTerceiros As String
    Private wEletronicoWhereAdicional As String
    Private wEletronicoWhere As String
    Private aAlteracoes() As String
    Private PodeRealizarAlteracoes As Boolean
    Private PodeBloquearEletronicos As Boolean
    Private PodeLiberarEletronicos As Boolean
    Private wQtCorridas As Integer
    ''' <summary>
    ''' Indexed by the status digit 1 to 3 read from the grid; index 0 is left unused.
    ''' </summary>
    Private aQuant(3) As Integer
    Private aValor(3) As Decimal
    Private iStatus As Integer
    Private wUpdateCrf As String
    Private wCorridasAjustadas As Integer
    Private wEletronicoPrefixoTerceiros As Integer
    Private wEletronicoWherePrefixoTerceiros As String
    Private aEvraVexImportacao() As String

    Private Sub FRMCRFL1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '------------------------------------------------------------------------------
            FDvwBotaoDireitoMouse(DvwEletronicoCorridas)
            ' The setting text is used as SQL and only {0} is replaced, by line breaks; an empty
            ' setting skips the run further on.
            wUpdateCrf = String.Format(Funções.FTexto(FOcrSelect("FRMCRFL1-corridas a serem ajustadas (update)"), 0), vbCrLf)
            wEletronicoValorMinimo = Fdecimal(FOcrSelect("FRMDPTI1-Eletrônico: valor mínimo"))
            ' Falls back to 9999.99 when the setting gives no value.
            wEletronicoValorMaximo = FDecimalDefault(Fdecimal(FOcrSelect("FRMDPTI1-Eletrônico: valor máximo")), 9999.99D)
            wEletronicoContratosSemLimiteDeValor = FTexto(FOcrSelect("FRMDPTI1-Eletrônico: contratos sem limite de valor"), 0)
            wEletronicoWhereContratosSemLimiteDeValor = If(wEletronicoContratosSemLimiteDeValor = "", "", $" or CrfContrato in ({wEletronicoContratosSemLimiteDeValor})")
            wEletronicoDesconsiderarTransbordoParaTerceiros = FTexto(FOcrSelect("FRMDPTI1-Eletrônico: desconsiderar transbordo para terceiros"), 0)
            wEletronicoPagarRealizadasAteNDias = FInteiroDefault(FInteiro(FOcrSelect("FRMDPTI1-Eletrônico: pagar realizadas até N dias")), 45)
            ' With N=45, a configured date 60 days back is raised to now minus 45 days by the next
            ' line, while a date 10 days back is kept; with no configured date, now minus N days
            ' is used.
            wEletronicoPagarAPartirDe = FDataDefault(FData(FOcrSelect("FRMDPTI1-Eletrônico: pagar a partir de dd/mm/aaaa"), True), Now.AddDays(-wEletronicoPagarRealizadasAteNDias))
            If wEletronicoPagarAPartirDe < Now.AddDays(-wEletronicoPagarRealizadasAteNDias) Then wEletronicoPagarAPartirDe = Now.AddDays(-wEletronicoPagarRealizadasAteNDias)
            wEletronicoPrefixoTerceiros = FInteiro(FOcrSelect("FRMCRFI2-transbordo: prefixo de terceiros"))
            ' When a prefix is configured this adds " and CrfPrefixo<>prefix", which both the
            ' update and the select pick up through wEletronicoWhereAdicional.
            wEletronicoWherePrefixoTerceiros = If(wEletronicoPrefixoTerceiros = 0, "", $" and{vbCrLf}{Space(14)}CrfPrefixo<>{wEletronicoPrefixoTerceiros} ")
            wEletronicoWhereAdicional = wEletronicoWherePrefixoTerceiros & FTexto(FOcrSelect("FRMDPTI1-Eletrônico: WHERE adicional"), 0)
            ' Item 0 acts as the "nothing chosen" entry, which AlterarBtn_Click rejects.
            aAlteracoes = FTexto(FOcrSelect("FRMCRFL1-Ações previstas"), 0).Split("|"c)
            PodeRealizarAlteracoes = FPermissaoPara("FRMCRFL1-Realizar alterações")
            PodeBloquearEletronicos = FPermissaoPara("FRMDPTI1-Bloquear eletrônicos")
            PodeLiberarEletronicos = FPermissaoPara("FRMDPTI1-Desbloquear eletrônicos")
            AlteracoesCbx.DataSource = aAlteracoes
            ' Shown only when at least one real action exists beyond item 0 and the user has
            ' permission.
            AlteracoesCbx.Visible = aAlteracoes.Count > 1 And PodeRealizarAlteracoes
            AlterarBtn.Visible = aAlteracoes.Count > 1 And PodeRealizarAlteracoes
            ' With a single real action it is preselected so the user only has to press the
            ' button.
            If aAlteracoes.Count = 2 Then AlteracoesCbx.SelectedIndex = 1
            FTxtReadOnly({StatusTxt}, True, False, True, True, True)
            EletronicoLiberarBtn.Enabled = PodeLiberarEletronicos
            EletronicoBloquearBtn.Enabled = PodeBloquearEletronicos
            AcceptButton = SairBtn
            'Tem que ser a última coisa antes de iniciar o carregamento de dados, pois se usar o F2 recarrega as permissões
            FFrmLoadWLS(Me, True, True)
            ' The permission fields above are read before this call.
            If Not HorarioEVersaoCorretos() Then Close() : Exit Sub
            '------------------------------------------------------------------------------
            aEvraVexImportacao = FTexto(FOcrSelect("EVRAVEX/IMPORTAÇÃO"), 0).Split("|"c)
            If aEvraVexImportacao.Count >= 2 Then
                If CDate(aEvraVexImportacao(0)).AddHours(1) < Now And CDate(aEvraVexImportacao(1)).AddHours(1) < Now Then
                    FMsg("É necessário fazer nova importação de corridas do EvraVex antes de prosseguir", MessageBoxIcon.Warning)
                    Close() : Exit Sub
                End If
            End If

            FFrmWait(Me)
            ' This configured update runs before aUpdateCrf, so anything it changes is already in
            ' place when rides are marked.
            If wUpdateCrf <> "" Then wCorridasAjustadas = FInteiro(FSqlExecuteScalar(wUpdateCrf))
            ' The "," argument of each helper matches the template's declare lines, which carry no
            ' commas of their own.
            aUpdateCrf(1) = String.Format(aUpdateCrf(0), vbCrLf, FSqlNumeric(wEletronicoValorMinimo, ",", True), FSqlNumeric(wEletronicoValorMaximo, ",", True), FSqlData(wEletronicoPagarAPartirDe, ","), FSqlStr(wpLogin, True, ","), wEletronicoWhereContratosSemLimiteDeValor, wEletronicoWhereAdicional)
            wQtCorridas = FInteiro(FSqlExecuteScalar(aUpdateCrf(1)))
            ' Only a non-zero count is shown; ExibirCorridas then replaces this text with the
            ' totals whenever the grid fills.
            If wQtCorridas > 0 Then FTxtTextoCor(StatusTxt, $"{wQtCorridas} corrida(s) liberada(s)/bloqueada(s)", Color.LightGreen, True)
            ExibirCorridas()
            FFrmDefault(Me, False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExibirCorridas()
        ' Rebuilt on every call so the grid always uses the current start date and extra filter.
        aSelectCrf(1) = String.Format(aSelectCrf(0), vbCrLf, FSqlData(wEletronicoPagarAPartirDe, ""), wEletronicoWhereAdicional)
        If FDvwFill(Me, DvwEletronicoCorridas, aSelectCrf) Then
            ' Totals are cleared before recounting because ExibirCorridas runs again after each
            ' successful change.
            Array.Clear(aQuant, 0, aQuant.Length)
            Array.Clear(aValor, 0, aValor.Length)
            For iRow = 0 To DvwEletronicoCorridas.Rows.Count - 1
                ' Val reads only the leading digit, so "2-bloqueada" gives 2. For example, rows
                ' 2/100, 2/50 and 3/30 leave aQuant(2)=2, aValor(2)=150 and aQuant(3)=1.
                iStatus = Val(FTexto(DvwEletronicoCorridas("status", iRow).Value, 0))
                aQuant(iStatus) += 1
                aValor(iStatus) += Fdecimal(DvwEletronicoCorridas("valor", iRow).Value)
            Next
            ' Values are masked with no decimals, so the totals are rounded for display.
            FTxtTextoCor(StatusTxt, $"1-com erro: {aQuant(1)} / {FdecimalMask(aValor(1), False, True, 0)} | " & $"2-bloqueadas: {aQuant(2)} / {FdecimalMask(aValor(2), False, True, 0)} | " & $"3-liberadas: {aQuant(3)} / {FdecimalMask(aValor(3), False, True, 0)}", Color.LightGreen, True)
        End If
    End Sub

    Private Sub AlterarBtn_Click(sender As Object, e As EventArgs) Handles AlterarBtn.Click
        Try
            Dim wDvwRow As DataGridViewRow
            Dim wPrestador As Integer
            Dim wTipoQru As Integer
            Dim wQru As Integer
            Dim wContrato As Integer
            Dim wPrefixoDe As Integer
            Dim wPrefixoPara As Integer
            Dim wRtDestino As Integer
            Dim wOk As Integer
            Dim wQruNaoAlterada As String
            Dim wUPdateCrfDev() As String
            Dim wRetorno As String
            Dim wTransbordoVerdeEBranco As String
            '===============================================================================
            '1) Tem que ser realizado o SELECT por ---
            '2) Junto com a QTR tem que informar o CT
            '-------------------------------------------------------------------------------
            wOk = 0
            wQruNaoAlterada = ""
            wTransbordoVerdeEBranco = "1-Transbordo Verde e Branco"
            ' Moves one ride from @PrefixoDe to @PrefixoPara and sets the destination fields. It
            ' only matches rides whose CrfDeposito is null or 0, which excludes any ride already
            ' marked -1 or -2, and it returns 'True' or 'False' as text.
            wUPdateCrfDev = {"declare @Prestador     int={1}{0}" &
                                  "        @TipoQru       int={2}{0}" &
                                  "        @Qru           int={3}{0}" &
                                  "        @Contrato      int={4}{0}" &
                                  "        @PrefixoDe     int={5}{0}" &
                                  "        @PrefixoPara   int={6}{0}" &
                                  "        @RtDestino     int={7}{0}" &
                                  "        @DepositadoPor varchar(50)={8}{0}" &
                                  "        @DepositadoEm  datetime=SysDateTime(){0}{0}" &
                                  "update  TB_CRF set CrfRtDestino=@RtDestino, CrfQruDestino=@Qru, CrfPrefixo=@PrefixoPara, CrfSituacao=case when CrfSituacao=2 then 3 else CrfSituacao end,{0}" &
                                  "        CrfUsuarioDep=@DepositadoPor, CrfDtHrDeposito=@DepositadoEm from TB_CRF{0}" &
                                  "        where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfSituacao>=2 and CrfVrCorrida<>0 and CrfContrato=@Contrato and CrfPrefixo=@PrefixoDe and isnull(CrfDeposito,0)=0{0}{0}" &
                                  "select  case when @@RowCount>0 then 'True' else 'False' end{0}",
                                  "---"}
            ' Without a selection nothing can be keyed, so the handler stops here.
            If DvwEletronicoCorridas.SelectedRows.Count = 0 Then
                FMsg("Selecione a corrida a ser alterada", MessageBoxIcon.Warning)
                Exit Sub
            ElseIf AlteracoesCbx.SelectedIndex = 0 Then
                FMsg("Selecione a alteração a ser realizada", MessageBoxIcon.Warning)
            End If
            '-------------------------------------------------------------------------------
            ' verificação específica (para a ação selecionada)
            For Each wDvwRow In DvwEletronicoCorridas.SelectedRows
                ' The action is chosen by comparing the combo text, so the setting must contain
                ' this exact text.
                If AlteracoesCbx.SelectedItem = wTransbordoVerdeEBranco Then
                    wPrestador = FInteiro(DvwEletronicoCorridas("prest", wDvwRow.Index).Value)
                    wTipoQru = FInteiro(DvwEletronicoCorridas("tipo qru", wDvwRow.Index).Value)
                    wQru = FInteiro(DvwEletronicoCorridas("qru", wDvwRow.Index).Value)
                    wContrato = FInteiro(DvwEletronicoCorridas("CT", wDvwRow.Index).Value)
                    ' The update only touches rides currently on prefix 1000 for the row's
                    ' contract, so a ride on any other prefix is reported as not changed.
                    wPrefixoDe = 1000
                    wPrefixoPara = 9999
                    wRtDestino = 7
                    wUPdateCrfDev(1) = String.Format(wUPdateCrfDev(0), vbCrLf, FSqlNumeric(wPrestador, ",", True), FSqlNumeric(wTipoQru, ",", True), FSqlNumeric(wQru, ",", True), FSqlNumeric(wContrato, ",", True), FSqlNumeric(wPrefixoDe, ",", True), FSqlNumeric(wPrefixoPara, ",", True), FSqlNumeric(wRtDestino, ",", True), FSqlStr(wpLogin, True, ","))
                    wRetorno = FTexto(FSqlExecuteScalar(wUPdateCrfDev(1)), 0)
                    ' Each row counts separately; for example, if QRUs 101 and 205 fail, the
                    ' warning lists "101, 205".
                    wOk += If(FBoolean(wRetorno), 1, 0)
                    If Not FBoolean(wRetorno) Then wQruNaoAlterada &= If(wQruNaoAlterada = "", "", ", ") & wQru.ToString
                End If
            Next
            If wQruNaoAlterada <> "" Then FMsg($"QRU(s) não alterada(s): {wQruNaoAlterada}", MessageBoxIcon.Warning)
            ' The grid is only re-queried when at least one ride changed.
            If wOk > 0 Then ExibirCorridas()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub EletronicoLiberarBtn_Click(sender As Object, e As System.EventArgs) Handles EletronicoLiberarBtn.Click
        ' The button is enabled only for users with the release permission, set in the Load
        ' handler.
        FLiberarOuBloquear("L")
    End Sub

    Private Sub EletronicoBloquearBtn_Click(sender As Object, e As System.EventArgs) Handles EletronicoBloquearBtn.Click
        FLiberarOuBloquear("B")
    End Sub

    Private Sub FLiberarOuBloquear(ByVal wAcao As String)
        Try
            Dim wStatus As String
            Dim wPrestador As Integer
            Dim wTipoQru As Integer
            Dim wQru As Integer
            Dim wqrOk As Integer
            Dim wTotOk As Integer = 0
            Dim wTotErro As Integer = 0
            '------------------------------------------------------------------------
            If DvwEletronicoCorridas.Rows.Count = 0 Then
                FMsg($"Indique As corridas a serem {If(wAcao = "L", "liberadas", "bloqueadas")}", MessageBoxIcon.Warning)
                Exit Sub
            End If
            '------------------------------------------------------------------------
            FFrmWait(Me)
            For Each wDvwRow As DataGridViewRow In DvwEletronicoCorridas.SelectedRows
                wStatus = FTexto(DvwEletronicoCorridas("status", wDvwRow.Index).Value, 0)
                wPrestador = FInteiro(DvwEletronicoCorridas("prest", wDvwRow.Index).Value)
                wTipoQru = FInteiro(DvwEletronicoCorridas("tipo qru", wDvwRow.Index).Value)
                wQru = FInteiro(DvwEletronicoCorridas("qru", wDvwRow.Index).Value)
                ' Only rows in the opposite state are sent: release needs "bloqueada" and block
                ' needs "liberada", so "1-com erro" rows are skipped. For example, selecting two
                ' blocked rows and one error row and pressing release sends two updates.
                If (wStatus.Contains("bloqueada") And wAcao = "L") Or (wStatus.Contains("liberada") And wAcao = "B") Then
                    ' wTotOk counts updates requested.
                    wTotOk += 1
                    aLiberarOuBloquearCrf(1) = String.Format(aLiberarOuBloquearCrf(0), vbCrLf, FSqlNumeric(wPrestador, ",", True), FSqlNumeric(wTipoQru, ",", True), FSqlNumeric(wQru, ",", True), FSqlStr(wAcao, True, ","))
                    wqrOk = FInteiro(FSqlExecuteScalar(aLiberarOuBloquearCrf(1)))
                    ' A non-zero row count means the database changed, so the cell is updated in
                    ' place instead of re-querying; wTotErro counts these changes.
                    If wqrOk > 0 Then
                        wTotErro += 1
                        DvwEletronicoCorridas("status", wDvwRow.Index).Value = If(wAcao = "L", "3-liberada", "2-bloqueada")
                    End If
                End If
            Next
            DvwEletronicoCorridas.ClearSelection()
            FFrmDefault(Me, False)
            ' Yellow marks a shortfall, e.g. "solicitadas: 3 / realizadas: 2" when one ride had
            ' already changed in the database.
            FTxtTextoCor(StatusTxt, $"Alterações solicitadas: {wTotOk} / realizadas: {wTotErro}", If(wTotOk = wTotErro, Color.LightGreen, Color.Yellow), True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFL1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Pairs with the FFrmLoadWLS call made during load.
        FFrmSaveWLS(Me, "")
    End Sub

    ''' <summary>
    ''' AcceptButton points here, so pressing Enter on the form also closes it.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
