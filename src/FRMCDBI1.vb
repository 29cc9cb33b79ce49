''' <summary>
''' Screen for per-driver recurring entries in TB_CDB, grouped by history, and for viewing debits in
''' TB_DBT. Changes and deletions are logged in TB_OCR with user and time.
''' </summary>
Public Class FRMCDBI1
    Private Enum ECampo
        Prefixo = 1
        Historico = 2
        Valor = 3
        Dias = 4
        Parcela = 5
        Parcelas = 6
        Descricao = 7
        Todos = 8
    End Enum
    Private Enum EDvwDiversosTag
        ResumoMotoristas = 1
        ResumoHistoricos = 2
        HistoricosPorMotorista = 3
        MotoristasPorHistorico = 4
        Debitos = 5
        BoletosBancarios = 6
    End Enum
    Private wMatricula As Integer
    Private wHistorico As Integer = 0
    Private wSelectCta As String = "select CtaConta,CtaNome" &
                                   " from TB_CTA" &
                                   " where CtaMensalidade=1" &
                                   " order by CtaConta"
    ''' <summary>
    ''' The blank obs column is later written by GravarLancamentos with "já lançado" or "com erro".
    ''' </summary>
    Private aSelectMtr() As String = {      "select MtrPrefixo[prefixo], MtrMatricula[matrícula], MtrNome[nome], MtrEndereco[endereço], MtrNumero[número], MtrCompl[compl], MtrBairro[bairro], MtrCidade[cidade],{0}" &
                                            "       MtrEstado[estado], MtrCep[cep], space(10)[obs] from TB_MTR{0}" &
                                            "       where {1} order by MtrPrefixo",
                                            "---",
                                            "I║#000|I|T|T|I|T|T|T|T|T|T",
                                            "Nenhum motorista encontrado",
                                            "Motoristas a serem considerados na geração dos débitos"}
    Private aSelectHtr() As String = {      "select top 1 HtrNome from TB_HTR where HtrGrupo='M' and HtrTipo in ('R', 'G', 'D', 'P') and isnull(HtrRestritoSistema,0)=0 and HtrHistorico={0}",
                                            "---"}
    Private aResumoCdb() As String = {      " select [hist], [nome], [tipo], sum([valor])[valor], sum([quant])[quant], [contas] from{0}" &
                                            "(select HtrHistorico[hist], HtrNome[nome], HtrTipo[tipo], 0.00[valor], 0[quant], HtrContas[contas] from TB_HTR{0}" &
                                            "        where HtrGrupo='M' and HtrTipo in ('R', 'G', 'D', 'P') and isnull(HtrRestritoSistema,0)=0 union all{0}" &
                                            " select CdbHistorico[hist], HtrNome[nome], HtrTipo[tipo], sum(CdbValor)[valor], count(1)[quant], HtrContas[contas] from TB_CDB{0}" &
                                            "        left join TB_HTR on HtrHistorico=CdbHistorico{0}" &
                                            "        left join TB_MTR on MtrMatricula=CdbMatricula{0}" &
                                            "        where HtrGrupo='M' and HtrTipo in ('R', 'G', 'D', 'P') and isnull(HtrRestritoSistema,0)=0 and{0}" &
                                            "              {1}{0}" &
                                            "        group by CdbHistorico, HtrNome, HtrTipo, HtrContas)[T1]{0}" &
                                            "        group by [hist], [nome], [tipo], [contas]{0}" &
                                            "        order by [hist]",
                                            "---",
                                            "I|T|T|V|I|T",
                                            ""}
    ''' <summary>
    ''' A driver with no current prefix shows MtrExPrefixo instead. The blank obs column receives
    ''' "excluído" when a row is deleted.
    ''' </summary>
    Private wSelectCdb As String = "select CdbHistorico[hist], IsNull(MtrPrefixo, MtrExPrefixo)[prefixo], CdbValor[valor], dbo.fParcela(CdbParcela,CdbParcelas)[parcela], CdbDescricao[descrição],{0}" &
                                   "       space(5)[obs], CdbDias[dias], HtrTipo[tipo], CdbMatricula[matrícula], HtrContas[contas], CdbDtHrAlt[alterado em], CdbUsuarioAlt[alterado por] from TB_CDB{0}" &
                                   "       left join TB_HTR on HtrHistorico=CdbHistorico{0}" &
                                   "       left join TB_MTR on MtrMatricula=CdbMatricula{0}" &
                                   "       where {1} order by [prefixo], [hist]"
    ''' <summary>
    ''' One row per due date, newest first.
    ''' </summary>
    Private wResumoDbt As String = "select DbtVencimento[vencimento], count(1)[quant], sum(DbtVrDebito)[valor] from TB_DBT where {0} group by DbtVencimento order by DbtVencimento desc"
    Private wSelectDbt As String = "select FtmPrefixo[prefixo], DbtVencimento[vencimento], DbtDocumento[documento], DbtVrDebito[valor], FtmMatricula[matrícula], MtrNome[nome], DbtDtHrAlt[gerado em],{0}" &
                                   "       DbtUsuarioAlt[gerado por] from TB_DBT{0}" &
                                   "       left join TB_FTM on FtmNumero=DbtDocumento{0}" &
                                   "       left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
                                   "       where {1}{0}" &
                                   "       order by DbtDocumento"
    Private wWhereMtr As String
    Private wWhereDbt As String
    Private wWhereCdb As String
    Private wSelectFtm As String
    Private wSelect As String
    Private wWhere As String
    Private wInsert As String
    Private wUpdate As String
    Private wDelete As String
    Private DvwSelecionado As String = ""
    Private lRowIndex As List(Of Integer) = New List(Of Integer)
    Private aContas() As String
    Private wVencimento As Date
    Private GeradosPorVoce As Boolean
    Private PodeAtualizarDebitosCreditos As Boolean
    Private wTiposPermitidos As String
    Private aTiposPermitidos As String
    Private lCTA As List(Of CTA)

    Private Sub FRMCDBI1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            VencimentoLbl.Visible = False
            VencimentoPkr.Visible = False
            GerarDebitosBtn.Visible = False
            ConsultarDebitosBtn.Visible = False
            IncluirMesmoVencimentoChk.Visible = False
            PodeAtualizarDebitosCreditos = FPermissaoPara("FRMCDBI1-atualizar débitos/créditos")
            ' Close during Load is followed by Exit Sub so the rest of the setup does not run.
            If Not PodeAtualizarDebitosCreditos Then
                FMsg("Você não tem permissão realizar esta tarefa", MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub
            End If
            '
            ' apaga lançamentos referentes a motoristas em outras unidades, pois este serviço é limitado a uma unidade (CdbMatricula->MtrMatricula, MtrSituacao=3|MtrExPrefixo)
            '
            JalviRenFuncoes.FSqlExecuteScalar(wDeleteLancamentosExUnidades)
            '
            wTiposPermitidos = FTexto(FOcrSelect("FRMCDBI1-tipos permitidos"), 0)
            aContas = CTA.FaCTA("select * from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaMensalidade=1 order by CtaConta")
            lCTA = CTA.LCtaLoad("select * from TB_CTA left join TB_EPR on EprEmpresa=CtaEmpresa where CtaMensalidade=1 order by CtaConta")
            ' An empty first entry is taken to mean no account is configured.
            If aContas(0) = "" Then
                FMsg("É necessário configurar ao menos uma conta bancária para geração de mensalidades", MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub
            End If
            ContasCbx.DataSource = aContas
            FTxtReadOnly({NomeMtrTxt, HistoricoTxt, NomeHtrTxt, StatusTxt, TotalTxt},,, True, True, True)
            FDvwBotaoDireitoMouse({DvwResumoCdb, DvwCdb, DvwMtr, DvwResumoDbt, DvwDbt}) ' FRMKDX
            ' grid MULTIPLA SELEÇÃO
            DvwMtr.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            DvwCdb.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            DvwDbt.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ' grid MULTIPLA SELEÇÃO com funcionalidades EXCLUSIVAS
            DvwResumoCdb.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            DvwResumoDbt.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ' The debit grids take the place and size of the entry grids. ConsultarDebitosBtn
            ' hides the entry grids so the debit grids show there.
            DvwResumoDbt.Location = DvwResumoCdb.Location
            DvwResumoDbt.Size = DvwResumoCdb.Size
            DvwDbt.Location = DvwCdb.Location
            DvwDbt.Size = DvwCdb.Size
            FFrmLoadWLS(Me)
            Inicializar()
            PrefixoTxt.Text = "1-9999"
            FTxtGotFocus(PrefixoTxt, "prefixo(s),T,0,32767")
            FTxtGotFocus(HistoricoTxt, "histórico,I,1,9999")
            FTxtGotFocus(ValorTxt, "valor,N,4,2,,FALSE")
            FTxtGotFocus(DiasTxt, "dias,I,0,99")
            FTxtGotFocus(ParcelaTxt, "parcela,I,0,99")
            FTxtGotFocus(ParcelasTxt, "parcelas,I,0,99")
            FTxtGotFocus(DescricaoTxt, "descrição,T,3,60")
            ' Start in entry mode.
            LancamentosDebitos(False) ' FRMCDBI1
            ' DbtDthrAlt is sorted ascending, so this takes the due date of the earliest-stamped
            ' type 2 debit.
            wVencimento = FData(JalviRenFuncoes.FSqlExecuteScalar("select top 1 DbtVencimento from TB_DBT where DbtTipo=2 order by DbtDthrAlt", Publico.JalviRenSql.Connection), True)
            ' A Date compared with Nothing is testing for its default value, so a lookup that
            ' yields no date falls back to today.
            If wVencimento = Nothing Then wVencimento = Now.Date
            ' MinDate is day 1 of the month two months before wVencimento. AddDays(-Day+1) goes to
            ' day 1 of the same month, then AddMonths(-2) steps back. A due date on day 15 of
            ' month M gives day 1 of month M-2.
            VencimentoPkr.MinDate = wVencimento.AddDays(-wVencimento.Day + 1).AddMonths(-2)
            ' AddDays(-Day) lands on the last day of the previous month, and AddMonths(37) keeps
            ' that day number where the month allows. A due date on day 15 of month M, with month
            ' M-1 having 28 days, gives day 28 of month M+36.
            VencimentoPkr.MaxDate = wVencimento.AddDays(-wVencimento.Day).AddMonths(37)
            ' Value is set after MinDate and MaxDate because DateTimePicker throws when Value
            ' falls outside the range. wVencimento always lies between the two bounds computed
            ' from it.
            VencimentoPkr.Value = wVencimento
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub Inicializar()
        Try
            FInicializarControle(Me)
            AlterarDadosChk.Enabled = False
            Me.AcceptButton = PesquisarBtn
            Me.CancelButton = SairBtn
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub PesquisarBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PesquisarBtn.Click
        Try
            ' apaga lançamentos referentes a motoristas em outras unidades, pois este serviço é limitado a uma unidade (CdbMatricula->MtrMatricula, MtrSituacao=3|MtrExPrefixo)
            JalviRenFuncoes.FSqlExecuteScalar(wDeleteLancamentosExUnidades)
            ' And binds tighter than Or, so this reads PrefixoTxt.Focused Or (PesquisarBtn.Focused
            ' And text changed). From the prefix box the search always reruns. From the button it
            ' reruns only when the text differs from the last search kept in wPrefixosPesquisados.
            If (PrefixoTxt.Focused) Or (PesquisarBtn.Focused) And (PrefixoTxt.Text <> wPrefixosPesquisados) Then
                PesquisarPrefixos()
                ValorTxt.Focus()
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private wPrefixosPesquisados As String = "todos"
    Private wHistoricoPesquisado As String = "todos"
    ''' <summary>
    ''' The left join plus MtrSituacao=3 removes only entries whose driver row exists with situation
    ''' 3. Entries with no matching driver get a null situation and are kept.
    ''' </summary>
    Private wDeleteLancamentosExUnidades As String = "delete C from TB_CDB[C] left join TB_MTR[M] on MtrMatricula=CdbMatricula where MtrSituacao=3"
    Private Sub PesquisarPrefixos()
        Try
            FDvwClear(DvwMtr)
            FDvwClear(DvwCdb)
            FDvwClear(DvwDbt)
            FDvwClear(DvwResumoDbt)
            PrefixoTxt.Text = FTrim(PrefixoTxt.Text)
            If (PrefixoTxt.Text = "") Or (PrefixoTxt.ReadOnly = True) Then Exit Sub
            If Not FListaDeInteirosValida(PrefixoTxt.Text, 4, True) Then
                FMsg("Prefixo(s) incorreto(s)", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only drivers in situation 1 or 2 and of the permitted unit types are listed.
            ' wTiposPermitidos goes into the SQL as it stands.
            wWhereMtr = $"MtrSituacao in (1,2) and MtrTipoUnidade in ({wTiposPermitidos}) {FSqlWhereInteiros(PrefixoTxt.Text, "MtrPrefixo", 4, True)}"
            ' Slot 0 stays the template, with {0} as line break and {1} as filter, so it can be
            ' formatted again on each search. The result goes into slot 1.
            aSelectMtr(1) = String.Format(aSelectMtr(0), vbCrLf, wWhereMtr)
            If Not FDvwFill(Me, DvwMtr, aSelectMtr) Then Exit Sub
            ' When one driver is found, the box is rewritten as that prefix in three digits, so 7
            ' becomes "007". This normalized text is what 776 stores for the comparison at 747.
            If DvwMtr.Rows.Count = 1 Then PrefixoTxt.Text = Format(FInteiro(DvwMtr("prefixo", 0).Value), "#000")
            If DvwMtr.Rows.Count = 1 Then NomeMtrTxt.Text = FTexto(DvwMtr("nome", 0).Value)
            FTxtTextoCor(StatusTxt, $"{DvwMtr.Rows.Count} motorista(s) encontrado(s)", Color.LightGreen)
            wPrefixosPesquisados = PrefixoTxt.Text
            wHistoricoPesquisado = "todos"
            ResumoCdb()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the label toggles between the two modes.
    ''' </summary>
    Private Sub VencimentoLbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VencimentoLbl.Click
        LancamentosDebitos(Not VencimentoPkr.Enabled)
    End Sub
    ''' <summary>
    ''' Entry mode and debit mode are exclusive. The date picker and debit buttons are on exactly
    ''' when save, delete and the change-entries box are off.
    ''' </summary>
    Private Sub LancamentosDebitos(ByVal VencimentoPkr_Enabled As Boolean)
        VencimentoPkr.Enabled = VencimentoPkr_Enabled
        IncluirMesmoVencimentoChk.Enabled = VencimentoPkr.Enabled
        GerarDebitosBtn.Enabled = VencimentoPkr.Enabled
        ConsultarDebitosBtn.Enabled = VencimentoPkr.Enabled
        AlterarLancamentosChk.Enabled = Not VencimentoPkr.Enabled
        GravarLancamentosBtn.Enabled = Not VencimentoPkr.Enabled
        ExcluirLancamentosBtn.Enabled = Not VencimentoPkr.Enabled
    End Sub
    Private Sub AlterarLancamentosChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlterarLancamentosChk.CheckedChanged
        AlterarDadosChk.Enabled = AlterarLancamentosChk.Checked
    End Sub
    Private Sub ResumoCdb(Optional ByVal wHistorico As Integer = 0)
        Dim wTipo As String
        Dim vTotal As Decimal = 0.00
        Try
            FDvwClear(DvwCdb)
            TotalTxt.Text = ""
            ' The first branch of the union lists every eligible history with zero value and
            ' count, so histories without entries still appear, and the outer sum merges the
            ' branches. A history with three entries of 50.00 shows 150.00 and 3; one without
            ' entries shows 0.00 and 0.
            aResumoCdb(1) = String.Format(aResumoCdb(0), vbCrLf, wWhereMtr)
            If FDvwFill(Me, DvwResumoCdb, aResumoCdb) Then
                DvwResumoCdb.Columns("valor").Width = 70
                For i As Integer = 0 To DvwResumoCdb.Rows.Count - 1
                    wTipo = FTexto(DvwResumoCdb("tipo", i).Value)
                    ' Types R and G add, D and P subtract, and any other type counts as zero. R
                    ' 300.00 and D 120.00 give 180.00.
                    vTotal = vTotal + (Fdecimal(DvwResumoCdb("valor", i).Value) * If("RG".Contains(wTipo), 1, If("DP".Contains(wTipo), -1, 0)))
                Next
                ' Yellow flags a total of zero or less.
                FTxtTextoCor(TotalTxt, FdecimalMask(vTotal, , True, 0), If(vTotal <= 0, Color.Yellow, Color.LightGreen))
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub DvwResumoCdb_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwResumoCdb.CellClick
        If e.RowIndex >= 0 Then
            HistoricoTxt.Text = FInteiro(DvwResumoCdb("hist", e.RowIndex).Value)
            NomeHtrTxt.Text = FTexto(DvwResumoCdb("nome", e.RowIndex).Value)
            DescricaoTxt.Text = FTexto(DvwResumoCdb("nome", e.RowIndex).Value)    ' FRMCDBI1
        End If
    End Sub
    Private Sub DvwResumoCdb_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DvwResumoCdb.CurrentCellChanged
        Try
            If DvwResumoCdb.CurrentCell IsNot Nothing Then
                If DvwResumoCdb.CurrentCell.RowIndex >= 0 Then
                    ExibirLancamentos(FInteiro(DvwResumoCdb("hist", DvwResumoCdb.CurrentCell.RowIndex).Value))
                    ' The entry fields are filled only when exactly one driver and one entry are
                    ' shown.
                    If (DvwMtr.Rows.Count = 1) And (DvwCdb.Rows.Count = 1) Then PreencherDadosLancamento() ' FRMCDBI1
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub DvwResumoHtr_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwResumoCdb.CellDoubleClick
        If e.RowIndex >= 0 Then ExibirLancamentos(FTexto(DvwResumoCdb("hist", e.RowIndex).Value))
    End Sub
    ''' <summary>
    ''' wHistoricos is a comma-separated list of history numbers placed into IN (...) as is; a
    ''' single number also works. wWhereMtr limits the entries to drivers of the current search.
    ''' </summary>
    Private Sub ExibirLancamentos(ByVal wHistoricos As String)
        Try
            wSelect = String.Format(wSelectCdb, vbCrLf, String.Format("CdbHistorico in ({0}) and ({1})", wHistoricos, wWhereMtr))
            FDvwFill(DvwCdb, Publico.JalviRenSql.Connection, wSelect)
            FTxtTextoCor(StatusTxt, If(DvwMtr.Rows.Count = 0, "", $"{DvwMtr.Rows.Count} motorista{If(DvwMtr.Rows.Count = 1, "", "s")} pesquisado{If(DvwMtr.Rows.Count = 1, "", "s")}"), Color.LightGreen)
            StatusTxt.Text &= If(StatusTxt.Text = "", "", " / ") & $"{If(DvwCdb.Rows.Count = 0, "nenhum", DvwCdb.Rows.Count.ToString)} motorista{If(DvwCdb.Rows.Count <= 1, "", "s")} com lançamento(s) neste histórico"
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub DvwCdb_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwCdb.CellClick
        Try
            If (e.RowIndex >= 0) And DvwMtr.Rows.Count = 1 Then PreencherDadosLancamento()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub PreencherDadosLancamento()
        Try
            ' The extra "/" guarantees at least two parts. "2/10" gives {"2","10",""} and "" gives
            ' {"",""}, so index 1 always exists.
            Dim aParcela() As String = (FTexto(DvwCdb("parcela", 0).Value & "/")).Split("/")
            ValorTxt.Text = FdecimalMask(Fdecimal(DvwCdb("valor", 0).Value))
            DiasTxt.Text = FTexto(DvwCdb("dias", 0).Value)
            ParcelaTxt.Text = aParcela(0)
            ParcelasTxt.Text = aParcela(1)
            DescricaoTxt.Text = FTexto(DvwCdb("descrição", 0).Value)
            ' Checking this box enables AlterarDadosChk through its CheckedChanged handler.
            AlterarLancamentosChk.Checked = True
            AlterarDadosChk.Checked = True
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub GravarLancamentosBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GravarLancamentosBtn.Click
        GravarLancamentos()
    End Sub
    Private Sub GravarLancamentos()
        Dim wHistorico, wDias, wParcela, wParcelas As Integer
        Dim wMatricula As Integer
        Dim vValor As Decimal
        Dim wDescricao As String
        ' ALTERAR CDB
        Dim VrHtr As Decimal = 0.0 ' valor total do historico
        Dim QtIgn As Integer = 0 ' qt motoristas com lancamento ja existente
        Dim VrIgn As Decimal = 0.0 ' vr total dos lancamentos ja existentes
        ' INCLUIR CDB
        Dim QtInc As Integer = 0 '    qtd incluidos
        Dim QtRep As Integer = 0 '    qtd repetidos
        Dim QtErr As Integer = 0 '    qtd com erro
        '
        Dim QtReg As Integer
        Dim Chave As String
        ' Returns 1 when the row is inserted, 0 when the driver already has an entry for this
        ' history, and -1 after a rollback. The existence check and the insert share one
        ' transaction.
        Dim InsertCdb As String = "begin try{0}" &
                                "    begin tran{0}" &
                                "        declare @Matricula   int={1}{0}" &
                                "                @Historico   smallint={2}{0}" &
                                "                @Dias        tinyint={3}{0}" &
                                "                @Parcela     tinyint={4}{0}" &
                                "                @Parcelas    tinyint={5}{0}" &
                                "                @Valor       numeric(9,2)={6}{0}" &
                                "                @Descricao   varchar(60)={7}{0}" &
                                "                @IncluidoPor varchar(50)={8}{0}" &
                                "                @IncluidoEm  datetime=SysDateTime(){0}{0}" &
                                "        if exists (select 1 from TB_CDB where CdbMatricula=@Matricula and CdbHistorico=@Historico){0}" &
                                "            select 0{0}" &
                                "        else{0}" &
                                "            begin{0}" &
                                "                insert TB_CDB (CdbMatricula, CdbHistorico, CdbDias, CdbParcela, CdbParcelas, CdbValor, CdbDthrAlt, CdbUsuarioAlt, CdbDescricao){0}" &
                                "                       values (@Matricula, @Historico, @Dias, @Parcela, @Parcelas, @Valor, @IncluidoEm, @IncluidoPor, @Descricao){0}" &
                                "                select 1{0}" &
                                "            end{0}" &
                                "    commit tran{0}" &
                                "end try{0}" &
                                "begin catch{0}" &
                                "    rollback tran{0}" &
                                "    select -1{0}" &
                                "end catch{0}"

        ' VrAnterior is summed before the update. VrAtual is summed after it, only over rows
        ' stamped with this run's @AlteradoEm, so the log line shows the old and new totals. A log
        ' row is written only when at least one row changed. The batch returns that count, or -1
        ' after a rollback.
        Dim UpdateCdb As String = "begin try{0}" &
                                "    begin tran{0}" &
                                "        declare @Historico    smallint={1}{0}" &
                                "                @Dias         tinyint={2}{0}" &
                                "                @Parcela      tinyint={3}{0}" &
                                "                @Parcelas     tinyint={4}{0}" &
                                "                @Valor        numeric(9,2)={5}{0}" &
                                "                @Descricao    varchar(60)={6}{0}" &
                                "                @AlterarDados bit={7}{0}" &
                                "                @AlteradoPor  varchar(50)={8}{0}" &
                                "                @AlteradoEm   datetime=SysDateTime(),{0}" &
                                "                @QtAlterada   int,{0}" &
                                "                @VrAnterior   numeric(12,2),{0}" &
                                "                @VrAtual      numeric(12,2){0}{0}" &
                                "        select @VrAnterior=sum(CdbValor) from TB_CDB where CdbHistorico=@Historico and ({9}){0}{0}" &
                                "        if @AlterarDados=1{0}" &
                                "            update TB_CDB set CdbDias=@Dias, CdbParcela=@Parcela, CdbParcelas=@Parcelas, CdbValor=@Valor, CdbDescricao=@Descricao, CdbUsuarioAlt=@AlteradoPor, CdbDtHrAlt=@AlteradoEm{0}" &
                                "               where CdbHistorico=@Historico and ({9}){0}{0}" &
                                "        else{0}" &
                                "            update TB_CDB set CdbValor=@Valor, CdbUsuarioAlt=@AlteradoPor, CdbDtHrAlt=@AlteradoEm{0}" &
                                "               where CdbHistorico=@Historico and ({9}){0}{0}" &
                                "        set @QtAlterada=@@RowCount{0}" &
                                "        select @VrAtual=sum(CdbValor) from TB_CDB where CdbHistorico=@Historico and CdbDtHrAlt=@AlteradoEm and ({9}){0}{0}" &
                                "        if @QtAlterada>0{0}" &
                                "            insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" &
                                "                   values ('TB_CDB', 'HTR|'+ltrim(str(@Historico)), @AlteradoEm, @AlteradoPor,{0}" &
                                "                           'Histórico '+ltrim(str(@Historico))+' / R$ '+ltrim(str(@VrAnterior,12,2))+' -> R$ '+ltrim(str(@VrAtual,12,2))+' alterado do(s) prefixo(s) '+{0}" &
                                "                           {10}){0}" &
                                "        select @QtAlterada{0}" &
                                "    commit tran{0}" &
                                "end try{0}" &
                                "begin catch{0}" &
                                "    rollback tran{0}" &
                                "    select -1{0}" &
                                "end catch{0}"


        Try
            ' This only rejects blank or non-numeric text. The value is read again from the box at
            ' 958.
            If Not UInteger.TryParse(HistoricoTxt.Text, wHistorico) Then
                FMsg("Selecione o histórico a ser utilizado", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not FTxtCorretos({HistoricoTxt, ValorTxt, DiasTxt, ParcelaTxt, ParcelasTxt, DescricaoTxt}) Then Exit Sub
            wHistorico = HistoricoTxt.Text
            vValor = ValorTxt.Text
            ' Prefixing "0" turns a blank box into "0" before the implicit conversion, so "" gives
            ' 0 and "5" gives 5.
            wDias = "0" & DiasTxt.Text
            wParcela = "0" & ParcelaTxt.Text
            wParcelas = "0" & ParcelasTxt.Text
            wDescricao = FTrim(DescricaoTxt.Text)
            ' 0/0 passes and 3/2 is rejected.
            If wParcela > wParcelas Then
                FMsg("Número de parcela x total incorreto", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            FFrmWait(Me)
            If AlterarLancamentosChk.Checked Then
                ' When only one entry is listed, it is selected automatically.
                If DvwCdb.Rows.Count = 1 Then FDvwSelectAll(DvwCdb)
                If DvwCdb.SelectedRows.Count = 0 Then FMsg("Não há lançamentos a serem alterados", MessageBoxIcon.Exclamation) : Exit Try
                wWhereCdb = FSqlInteiros(FDvwListaDeInteiros(DvwCdb, "matrícula"), "CdbMatricula", True)
                Chave = FDvwListaDeInteiros(DvwCdb, "prefixo")
                ' The declare list has no commas after {1} to {8}, so each of those values is
                ' formatted with a trailing "," passed as its last argument. {10} closes the
                ' expression and takes "".
                wUpdate = String.Format(UpdateCdb,
                       vbCrLf,                                                          ' vbCrLf
                       FSqlNumeric(wHistorico, ","),                                    ' {1}
                       FSqlNumeric(wDias, ","),                                         ' {2}
                       FSqlNumeric(wParcela, ","),                                      ' {3}
                       FSqlNumeric(wParcelas, ","),                                     ' {4}
                       FSqlNumeric(vValor, ","),                                        ' {5}
                       FSqlStr(wDescricao, , ","),                                      ' {6}
                       FSqlBoolean(AlterarDadosChk.Checked, ","),                       ' {7}
                       FSqlStr(Publico.wpLogin, , ","),                                 ' {8}
                       wWhereCdb,                                                       ' {9}
                       FSqlStr(Chave, , ""))                                            ' {10}
                QtInc = CInt(JalviRenFuncoes.FSqlExecuteScalar(wUpdate, Publico.JalviRenSql.Connection))
                If QtInc < 0 Then
                    FTxtTextoCor(StatusTxt, "Não foi possível realizar as alterações", Color.Tomato, True)
                ElseIf QtInc = 0 Then
                    FTxtTextoCor(StatusTxt, "Nenhum lançamento alterado", Color.Yellow, True)
                Else
                    FTxtTextoCor(StatusTxt, $"{QtInc} lançamento{If(QtInc = 1, "", "s")} alterado{If(QtInc = 1, "", "s")}", Color.LightGreen, True)
                    ResumoCdb(wHistorico)
                End If
            Else
                ' When only one driver is listed, it is selected automatically.
                If DvwMtr.Visible And DvwMtr.Rows.Count = 1 Then FDvwSelectAll(DvwMtr)
                If DvwMtr.SelectedRows.Count = 0 Then FMsg("Selecione ao menos um motorista", MessageBoxIcon.Exclamation) : Exit Try
                ' Iterates every row of DvwMtr and inserts only for the selected drivers.
                For RowIndex As Integer = 0 To DvwMtr.Rows.Count - 1
                    If Not DvwMtr.Rows(RowIndex).Selected Then Continue For
                    wMatricula = FInteiro(DvwMtr("matrícula", RowIndex).Value)
                    wInsert = String.Format(InsertCdb,                                                  ' String
                           vbCrLf,                                                                      ' vbCrLf
                           FSqlNumeric(wMatricula, ","),                                                ' {1}
                           FSqlNumeric(wHistorico, ","),                                                ' {2}
                           FSqlNumeric(wDias, ","),                                                     ' {3}
                           FSqlNumeric(wParcela, ","),                                                  ' {4}
                           FSqlNumeric(wParcelas, ","),                                                 ' {5}
                           FSqlNumeric(vValor, ","),                                                    ' {6}
                           FSqlStr(wDescricao, , ","),                                                  ' {7}
                           FSqlStr(Publico.wpLogin, , ","))                                             ' {8}
                    QtReg = FInteiro(JalviRenFuncoes.FSqlExecuteScalar(wInsert, Publico.JalviRenSql.Connection))
                    If QtReg = 1 Then
                        QtInc += 1
                        ' VrHtr counts only new inserts, so four inserts at 25.00 give 100.00.
                        VrHtr += vValor
                        DvwMtr("obs", RowIndex).Value = ""
                    ElseIf QtReg = 0 Then
                        QtRep += 1
                        DvwMtr("obs", RowIndex).Value = "já lançado"
                    ElseIf QtReg < 0 Then
                        QtErr += 1
                        DvwMtr("obs", RowIndex).Value = "com erro"
                    End If
                    FTxtTextoCor(StatusTxt, $"Processando {RowIndex}/{DvwMtr.Rows.Count} prefixo: {DvwMtr("prefixo", RowIndex).Value.ToString.PadLeft(3, "0")}", Color.Yellow, True)
                Next
                StatusTxt.Text = ""
                If QtInc > 0 Then
                    ResumoCdb(wHistorico)
                    StatusTxt.Text = $"Total incluído: {QtInc} / {FdecimalMask(VrHtr, , True, 0)}   "
                End If
                If QtRep > 0 Then StatusTxt.Text &= $"Já existiam {QtRep} lançamentos   "
                If QtErr > 0 Then StatusTxt.Text &= "Lançamentos com erro: " & QtErr
                ' Errors take precedence over repeats when choosing the color.
                FTxtTextoCor(StatusTxt, StatusTxt.Text, If(QtErr > 0, Color.Tomato, If(QtRep > 0, Color.Yellow, Color.LightGreen)))
            End If
            ' Exit Try skips these lines, so the mode checkboxes stay checked when nothing was
            ' selected.
            AlterarLancamentosChk.Checked = False
            AlterarDadosChk.Checked = False
        Catch ex As Exception
            ' Any exception here closes the whole form.
            MessageBox.Show("ERRO: " & Err.Number & " " & Err.Description, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
        ' Reached after Exit Try and after the catch as well, since both continue past End Try.
        FFrmDefault(Me)
    End Sub
    Private Sub ExcluirLancamentosBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcluirLancamentosBtn.Click
        Dim wHistorico, wIndex As Integer
        Dim aHistorico As New List(Of Integer)
        Dim aWhereCdb As New List(Of String)
        Dim aWhereMtr As New List(Of String)
        Dim QtReg As Integer = 0
        Dim QtDel As Integer = 0
        ' EXCLUIR CDB
        Dim DeleteCdb As String = "begin try{0}" &
                                "    begin tran{0}" &
                                "        declare @Historico   smallint={1}{0}" &
                                "                @ExcluidoPor varchar(50)={2}{0}" &
                                "                @ExcluidoEm  datetime=SysDateTime(),{0}" &
                                "                @QtExcluida  int=0,{0}" &
                                "                @VrExcluido  numeric(12,2)=0.0{0}{0}" &
                                "        select @QtExcluida=count(1), @VrExcluido=sum(CdbValor) from TB_CDB where CdbHistorico=@Historico and CdbMatricula in ({3}){0}" &
                                "        if @QtExcluida>0{0}" &
                                "            begin{0}" &
                                "                delete from TB_CDB where CdbHistorico=@Historico and CdbMatricula in ({3}){0}" &
                                "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" &
                                "                       values ('TB_CDB', 'HTR|'+ltrim(str(@Historico)), @ExcluidoEm, @ExcluidoPor,{0}" &
                                "                               'Histórico '+ltrim(str(@Historico))+' / R$ '+ltrim(str(@VrExcluido,12,2))+' excluído do(s) prefixo(s) '+{0}" &
                                "                               {4}){0}" &
                                "            end{0}" &
                                "        select @QtExcluida{0}" &
                                "    commit tran{0}" &
                                "end try{0}" &
                                "begin catch{0}" &
                                "    rollback tran{0}" &
                                "    select -1{0}" &
                                "end catch{0}"

        Try
            If Not DvwCdb.Visible Then Exit Sub
            If DvwCdb.Visible And DvwCdb.Rows.Count = 1 Then FDvwSelectAll(DvwCdb)
            If DvwCdb.SelectedRows.Count = 0 Or Not DvwCdb.Visible Then FMsg("Selecione ao menos um lançamento para exclusão", MessageBoxIcon.Exclamation) : Exit Sub
            '
            ' se selecionou todos os lançamentos, mas eles estão escondidos, traz dvw lançamentos de volta
            '
            If Not DvwCdb.Visible And DvwResumoCdb.Visible And DvwMtr.Visible And DvwMtr.Rows.Count = 1 Then
                ExibirLancamentos(FDvwListaDeInteiros(DvwResumoCdb, "hist"))
                If DvwCdb.Rows.Count > 0 Then FDvwSelectAll(DvwCdb)
            End If
            '
            ' prepara o comando de exclusão
            '
            For Each DvwRowSelected As DataGridViewRow In DvwCdb.SelectedRows
                ' Rows already marked in obs, such as "excluído" from an earlier pass, are skipped
                ' so a second press does not send them again.
                If (FTexto(DvwCdb("obs", DvwRowSelected.Index).Value)).Trim = "" Then
                    wHistorico = FInteiro(DvwCdb("hist", DvwRowSelected.Index).Value)
                    ' aHistorico, aWhereCdb and aWhereMtr are parallel lists that share an index.
                    ' Rows (hist 10, mat 5), (10, 8) and (12, 5) give aHistorico {10,12} and
                    ' aWhereCdb {"5,8","5"}.
                    If Not aHistorico.Contains(wHistorico) Then
                        aHistorico.Add(wHistorico)
                        aWhereCdb.Add("")
                        aWhereMtr.Add("")
                    End If
                    wIndex = aHistorico.IndexOf(wHistorico)
                    If wIndex < 0 Then
                        FMsg("Não foi possível realizar a exclusão. Contate o suporte técnico", MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    aWhereCdb(wIndex) &= If(aWhereCdb(wIndex) = "", "", ",") & FInteiro(DvwCdb("matrícula", DvwRowSelected.Index).Value)
                    aWhereMtr(wIndex) &= If(aWhereMtr(wIndex) = "", "", ",") & FInteiro(DvwCdb("prefixo", DvwRowSelected.Index).Value)
                    DvwCdb("obs", DvwRowSelected.Index).Value = "excluído"
                End If
            Next
            If aHistorico.Count = 0 Then FMsg("Não há lançamentos a serem excluídos", MessageBoxIcon.Exclamation) : Exit Sub
            '
            ' exclui os lançamentos
            '
            For wIndex = 0 To aHistorico.Count - 1
                ' The count and sum are read before the delete so the log line records what was
                ' removed. Nothing is logged when no row matches. The batch returns the count, or
                ' -1 after a rollback. {3} is the matricula list placed inside IN (...).
                wDelete = String.Format(DeleteCdb,
                                 vbCrLf,                                                    ' vbCrLf
                                 FSqlNumeric(aHistorico(wIndex), ","),                      ' {1}
                                 FSqlStr(Publico.wpLogin, , ","),                           ' {2}
                                 FListaDeInteiros(aWhereCdb(wIndex), True, 6),              ' {3}
                                 FSqlStr(FListaDeInteiros(aWhereMtr(wIndex), True, 6), , ""))   ' {4}
                ' Each history runs in its own transaction. A failure or a zero count stops the
                ' loop, and the histories before it stay deleted and logged.
                QtReg = FInteiro(JalviRenFuncoes.FSqlExecuteScalar(wDelete, Publico.JalviRenSql.Connection))    ' motoristas originalmente selecionados - lançamentos
                QtDel += QtReg
                If QtReg < 0 Then
                    FMsg("Não foi possível excluir os lançamentos do histórico " & aHistorico(wIndex), MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf QtReg = 0 Then
                    FMsg("Nenhum lançamento excluído do histórico " & aHistorico(wIndex), MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next
            FTxtTextoCor(StatusTxt, $"{QtDel} lançamento{If(QtDel = 1, "", "s")} excluído{If(QtDel = 1, "", "s")}", Color.Yellow, True)
            ' The grid stays visible unless every row was selected and the row count equals QtReg.
            ' QtReg holds only the last history's count.
            DvwCdb.Visible = (Not (DvwCdb.SelectedRows.Count = DvwCdb.Rows.Count)) Or (Not (DvwCdb.Rows.Count = QtReg))
            DvwCdb.ClearSelection()
            ResumoCdb()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub GerarDebitosBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GerarDebitosBtn.Click
        Try
            FMsg("Ajustar questão dos históricos a serem considerados", MessageBoxIcon.Exclamation)
        Catch ex As Exception
            FErro(ex, Me)
            GoTo Saida
        End Try
        Exit Sub
Saida:
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    Private Sub ConsultarDebitosBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsultarDebitosBtn.Click
        Try
            Dim wSomenteHoje As Boolean = FYesNo("Quer consular somente o que você gerou hoje?", MessageBoxDefaultButton.Button2) = DialogResult.Yes
            ' Kept in a field because ExibirDbt adds it to the detail filter for the chosen due
            ' date.
            wWhereDbt = "DbtTipo=2" & If(wSomenteHoje, $" and convert(date, DbtDtHrAlt)={FSqlData(Now.Date, "")} and DbtUsuarioAlt={FSqlStr(Publico.wpLogin, True, "")}", "")
            wSelect = String.Format(wResumoDbt, wWhereDbt)
            If Not FDvwFill(DvwResumoDbt, Publico.JalviRenSql.Connection, wSelect, "Nenhum débito encontrado nesta data") Then Exit Sub
            ' When there is a single due date, its debits open directly.
            If DvwResumoDbt.Rows.Count = 1 Then ExibirDbt(0)
            DvwResumoCdb.Visible = False
            DvwCdb.Visible = False
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub

    Private Sub DvwResumoDbt_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DvwResumoDbt.CellDoubleClick
        ExibirDbt(e.RowIndex)
    End Sub
    Private Sub ExibirDbt(ByVal iRowIndex As Integer)
        Try
            ' Guards against the header row, which reports index -1 on double click.
            If iRowIndex >= 0 Then
                wVencimento = FData(DvwResumoDbt("vencimento", iRowIndex).Value, False)
                wSelect = String.Format(wSelectDbt, vbCrLf, String.Format("DbtVencimento={0} and {1}", FSqlData(wVencimento, ""), wWhereDbt))
                FDvwFill(DvwDbt, Publico.JalviRenSql.Connection, wSelect)
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub FRMCDBI1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me)
    End Sub
    Private Sub SairBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SairBtn.Click
        Try
            ' SairBtn is the CancelButton, so Escape steps back one field at a time and closes the
            ' form only from the prefix box.
            If PrefixoTxt.Focused Then
                Me.Close() : Exit Sub
            ElseIf ValorTxt.Focused Then
                ' Clearing the stored search makes the button search at 747 run again even when
                ' the prefix text is unchanged.
                wPrefixosPesquisados = ""
                wHistoricoPesquisado = ""
                PrefixoTxt.Focus()
            ElseIf DiasTxt.Focused Then
                ValorTxt.Focus()
            ElseIf ParcelaTxt.Focused Then
                DiasTxt.Focus()
            ElseIf ParcelasTxt.Focused Then
                ParcelaTxt.Focus()
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub


End Class
