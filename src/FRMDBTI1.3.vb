' Sets up a screen that generates monthly fees and one-off debits for drivers, and lets authorised
' users edit the stored monthly fee and discount values. Load runs in a fixed order: permission
' checks, opening the output file, building the company, unit-type, account and history lists,
' reading configuration values, filling the grids, and finally picking the company and mode. Any
' failed check closes the form before the later steps run. Selecting a company reloads the price
' grid through FExibirResumo. Switching between the two radio buttons shows or hides grids and
' buttons through one shared routine, which also uses wPesquisadoPara to decide which search
' results may be shown.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class FRMDBTI1
    Inherits Form

    Private Sub FRMDBTI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            CompetenciaPkr.Format = DateTimePickerFormat.Custom
            CompetenciaPkr.CustomFormat = "dd/MM/yyyy"
            GravarValoresAvulsosBtn.Visible = False

            ' The permission flags are kept in fields so that later handlers can read them; the
            ' double-click editor checks PodeAlterarValoresMensalidades.
            PodeGerarDebitosAvulsos = FPermitido(35)
            PodeAlterarValoresMensalidades = FPermissaoPara("FRMDBTI1-Pode alterar valores mensalidades")
            GerarDebitosAvulsosRdb.Enabled = PodeGerarDebitosAvulsos
            ' Close does not end Load, so Return is needed to skip the rest of the setup.
            If Not FPermitido(10) Then
                Close() : Return
            End If

            ' The output file is opened before any lists or grids are built, and the form closes
            ' if it cannot be opened.
            If BoletosGeradosSw_Append() = False Then
                Close() : Return
            End If
            ' The names are copied into lEmpresa so its first entry can become "Todas" while
            ' aEmpresa keeps its own entries, which FExibirResumo uses to turn company codes into
            ' names.
            Dim wQt As Integer = aEmpresa.Count - 1
            For w = 0 To wQt
                lEmpresa.Add(aEmpresa(w))
            Next
            lEmpresa(0) = "Todas"

            wQt = aMtrTipoUnidade.Count - 1
            For w = 0 To wQt
                lTipoUnidade.Add(aMtrTipoUnidade(w))
            Next


            ' Both queries use the same filter and order, so ContaCbx index i matches lConta(i). A
            ' count of 2 means one real account plus the leading entry, so that account is chosen
            ' and locked; a count of 1 or less means no account and the form closes.
            lConta = FSqlSelectListInteger("select CtaConta from TB_CTA where CtaMensalidade=1 order by CtaConta", True)
            ContaCbx.DataSource = FSqlSelectListString("select CtaNome from TB_CTA where CtaMensalidade=1 order by CtaConta", "Selecione a conta")
            If lConta.Count = 2 Then ContaCbx.SelectedIndex = 1
            If lConta.Count = 2 Then ContaCbx.Enabled = False
            If lConta.Count <= 1 Then
                FMsg("Não foi configurada nenhuma conta para débitos dos motoristas", MessageBoxIcon.Exclamation)
                Close() : Return
            End If


            lTipoUnidade(0) = "Todos"

            Dim wDvws As DataGridView() = {DvwResumo, DvwPrecos, DvwMensalidade, DvwLancamentos, DvwMotoristas}
            FDvwBotaoDireitoMouse(wDvws)

            FDvwLocationSize(DvwMensalidade, DvwPrecos.Location, DvwPrecos.Size)
            FDvwLocationSize(DvwResumo, New Point(12, 251), New Size(399, 231))


            DebitoAvulsoGbx.Visible = False

            FTxtGotFocus(PrefixosTxt, "Prefixos,T,0,32767")
            FTxtGotFocus(DiasTxt, "Dias,T,0,8")
            FTxtGotFocus(PrefixosAvulsosTxt, "Prefixos,T,0,32767")
            FTxtGotFocus(DiasAvulsosTxt, "Dias,I,0,40")
            FTxtGotFocus(ValorAvulsoTxt, "Valor,N,6,2")
            FTxtGotFocus(ParcelaAvulsaTxt, "Parcela,T,0,5")
            FTxtGotFocus(CompetenciaAvulsaTxt, "Competência,T,0,7")
            FTxtGotFocus(DescricaoAvulsaTxt, "Descrição,T,0,100")

            FTxtReadOnly(PrecosTxt)
            FTxtReadOnly(PrevisaoTxt)
            FTxtReadOnly(LancamentosTxt)
            FTxtReadOnly(MotoristasTxt)
            FTxtReadOnly(ErrosTxt)
            FTxtReadOnly(StatusTxt)

            ' The error box takes the same position and size as the driver grid, so the two
            ' overlap.
            ErrosTxt.Location = DvwMotoristas.Location
            ErrosTxt.Size = DvwMotoristas.Size

            AvulsoMensalBtn.Text = cAvulsoBtnText
            AvulsoMensalBtn.Visible = False
            PeriodoDePkr.Visible = False
            PeriodoAteLbl.Visible = False
            PeriodoAtePkr.Visible = False
            CompetenciaPkr.Visible = False
            ImprimirBoletosBtn.Enabled = False

            VencimentoFixoMensal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo mensal"))
            VencimentoFixoQuinzenal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo quinzenal"))
            VencimentoFixoSemanal = FInteiro(FOcrSelect("FRMMTRI3-Vencimento fixo semanal"))

            ' FInteiroDefault is given 99 and 184 as fallbacks for the configured competency
            ' values.
            wDiaInicialNovaCompetencia = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTI1-dia inicial nova competência")), 99)
            wCompetenciaPrazoMinimo = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTI1 competência: prazo mínimo")), 184)
            wCompetenciaPrazoMaximo = FInteiroDefault(FInteiro(FOcrSelect("FRMDBTI1 competência: prazo máximo")), 184)

            ' The "Selecione" placeholder is relabelled "Todas". With exactly two entries, the
            ' single real table is preselected and locked below.
            aMtrTabelaMensalidade = FOcrSelect("aMtrTabelaMensalidade").Replace("Selecione", "Todas").Split(","c)
            ' Indices 1 to 3 of the flags drive the monthly, fortnightly and weekly checkboxes;
            ' index 0 is not read here. When nothing is stored, four "False" flags are used.
            aPeriodoMensalidadeValido = FStringDefault(FTexto(FOcrSelect("FRMMTRI3-períodos mensalidade válidos"), 0), "False,False,False,False").Split(","c)
            TabelaMensalidadeCbx.DataSource = aMtrTabelaMensalidade
            If aMtrTabelaMensalidade.Count = 2 Then TabelaMensalidadeCbx.SelectedIndex = 1
            If aMtrTabelaMensalidade.Count = 2 Then TabelaMensalidadeCbx.Enabled = False
            wPesquisadoPara = 0
            pgb.Location = StatusTxt.Location
            ' The net result is today's date. Passing through yesterday makes the value change
            ' even if the picker already showed today.
            VenctoMensalidadePkr.Value = Now.Date.AddDays(-1)
            VenctoMensalidadePkr.Value = VenctoMensalidadePkr.Value.AddDays(1)
            ' The count adds onto the field's current value. Example: flags "True,True,False,True"
            ' give 1 + 0 + 1 = 2, so Mensal and Semanal are enabled and neither is checked.
            wQtPeriodosValidos += If(CType(aPeriodoMensalidadeValido(1), Boolean), 1, 0)
            wQtPeriodosValidos += If(CType(aPeriodoMensalidadeValido(2), Boolean), 1, 0)
            wQtPeriodosValidos += If(CType(aPeriodoMensalidadeValido(3), Boolean), 1, 0)

            MensalChk.Enabled = CType(aPeriodoMensalidadeValido(1), Boolean) And wQtPeriodosValidos > 1
            QuinzenalChk.Enabled = CType(aPeriodoMensalidadeValido(2), Boolean) And wQtPeriodosValidos > 1
            SemanalChk.Enabled = CType(aPeriodoMensalidadeValido(3), Boolean) And wQtPeriodosValidos > 1

            MensalChk.Checked = CType(aPeriodoMensalidadeValido(1), Boolean) And wQtPeriodosValidos = 1
            QuinzenalChk.Checked = CType(aPeriodoMensalidadeValido(2), Boolean) And wQtPeriodosValidos = 1
            SemanalChk.Checked = CType(aPeriodoMensalidadeValido(3), Boolean) And wQtPeriodosValidos = 1

            Me.MdiParent = MDIPrincipal
            Me.AcceptButton = PesquisarBtn

            Me.CancelButton = SairBtn
            FFrmLoadWLS(Me)


            ' The first template's {0} is filled with a newline to build element 1, and element 4
            ' becomes the grid caption with today's date.
            aMensalidade(1) = String.Format(aMensalidade(0), vbNewLine)
            aMensalidade(4) = String.Format("Valores para geração de mensalidades vigentes em {0}", Now.Date.ToString)
            If FDvwFill(Me, DvwMensalidade, aMensalidade) Then
                ' The seq column records the loaded order so the grid can return to it, because
                ' the double-click editor only edits while the grid is sorted by seq.
                For w = 0 To DvwMensalidade.Rows.Count - 1
                    DvwMensalidade.Item("seq", w).Value = w + 1
                Next
                DvwMensalidade.Sort(DvwMensalidade.Columns.Item("seq"), ListSortDirection.Ascending)
            End If


            ' Each time the form loads, pending rows in TB_CDB are deleted for every registration
            ' whose MtrSituacao is 3.
            FSqlExecuteScalar("delete from TB_CDB where CdbMatricula in (select MtrMatricula from TB_MTR where MtrSituacao=3)", JalviRenSql.Connection)

            ' Each history is added as "number-name" with a leading separator. If wHistoricos
            ' starts empty, the split list begins with an empty item.
            Using wCmd As New SqlCommand("select ltrim(str(HtrHistorico))+'-'+HtrNome[histórico] from TB_HTR where HtrGrupo='A' order by HtrHistorico", JalviRenSql.Connection)
                Using wRdr As SqlDataReader = wCmd.ExecuteReader()
                    While wRdr.Read()
                        wHistoricos &= "║" & FTexto(wRdr("histórico"), 0)
                    End While
                End Using
            End Using
            HistoricoCbx.DataSource = wHistoricos.Split("║"c)
            'Comboboxes com memória: autocomplete
            HistoricoCbx.AutoCompleteSource = AutoCompleteSource.ListItems
            HistoricoCbx.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            ' Rows returned by the second-driver check are shown in the price grid. If the user
            ' declines to ignore them, search is disabled and Load returns, so the titles, company
            ' list and mode selection below are never set.
            If FDvwFill(DvwPrecos, JalviRenSql.Connection, String.Format(Verificao2oMotorista, vbNewLine)) Then
                FTxtTextoCor(PrecosTxt, "Divergências de 2º motoristas", Color.Yellow)
                FTxtTextoCor(PrevisaoTxt, "Divergências de 2º motoristas", Color.Yellow)
                If MessageBox.Show($"Há divergências de 2º motoristas{vbNewLine}{vbNewLine}Ignora as divergências?",
                                   wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    EmpresaCbx.Enabled = False : PrefixosTxt.Enabled = False : PesquisarBtn.Enabled = False : Return
                End If
            End If
            ' These titles replace the yellow warning text once the divergences are accepted or
            ' none exist.
            FTxtTextoCor(PrecosTxt, "Tabela de preços")
            FTxtTextoCor(PrevisaoTxt, "Previsão de receita de mensalidades")
            FTxtTextoCor(LancamentosTxt, "Lançamentos do motorista")
            FTxtTextoCor(MotoristasTxt, "Dados do motorista")


            ' Binding, and the SelectedIndex change for a single company, run
            ' EmpresaCbx_SelectedIndexChanged, which reloads the price grid.
            EmpresaCbx.DataSource = lEmpresa
            If lEmpresa.Count = 2 Then EmpresaLbl.Visible = False : EmpresaCbx.Visible = False : EmpresaCbx.SelectedIndex = 1
            If wQtPeriodosValidos = 1 Then PeriodoLbl.Visible = False : MensalChk.Visible = False : QuinzenalChk.Visible = False : SemanalChk.Visible = False
            If TabelaMensalidadeCbx.Items.Count = 2 Then TabelaMensalidadeLbl.Visible = False : TabelaMensalidadeCbx.Visible = False
            ' Checking this radio raises CheckedChanged, which applies the monthly-mode
            ' visibility.
            GerarMensalidadesRdb.Checked = True


        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Passing False as the second argument replaces any existing file content. AutoFlush makes
    ''' each write reach the file at once. On failure a message names the file and False is
    ''' returned, which makes Load close the form.
    ''' </summary>
    Private Function BoletosGeradosSw_Append() As Boolean
        Try
            BoletosGeradosSw = New StreamWriter(BoletosGeradosArquivo, False)
            BoletosGeradosSw.AutoFlush = True

            Return True
        Catch ex As Exception
            FMsg($"Não foi possível acessar o arquivo:{L}{L}{BoletosGeradosArquivo}", MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Both radio handlers run the same routine, so any mode switch recalculates every dependent
    ''' control.
    ''' </summary>
    Private Sub GerarMensalidadesRdb_CheckedChanged(sender As Object, e As EventArgs) Handles GerarMensalidadesRdb.CheckedChanged
        HabilitarOuDesabilitarBotoesGeracaodeDebitos()
    End Sub
    Private Sub GerarDebitosAvulsosRdb_CheckedChanged(sender As Object, e As EventArgs) Handles GerarDebitosAvulsosRdb.CheckedChanged
        HabilitarOuDesabilitarBotoesGeracaodeDebitos()
    End Sub
    ''' <summary>
    ''' Result grids appear only when they have rows and the last search matches the current mode.
    ''' Example: wPesquisadoPara = 2 with monthly checked hides both grids even if they still hold
    ''' rows.
    ''' </summary>
    Private Sub HabilitarOuDesabilitarBotoesGeracaodeDebitos()
        DvwMensalidade.Visible = GerarMensalidadesRdb.Checked
        DvwPrecos.Visible = GerarDebitosAvulsosRdb.Checked
        DebitoAvulsoGbx.Visible = GerarDebitosAvulsosRdb.Checked
        GerarDebitosAvulsosBtn.Enabled = GerarDebitosAvulsosRdb.Checked
        AtualizarLancamentosBtn.Enabled = GerarMensalidadesRdb.Checked
        GerarMensalidadesBtn.Enabled = GerarMensalidadesRdb.Checked
        ' History selection is refreshed each time one-off mode is entered.
        If GerarDebitosAvulsosRdb.Checked Then SelecionaHistorico()
        DvwLancamentos.Visible = DvwLancamentos.Rows.Count > 0 And ((wPesquisadoPara = 1 And GerarMensalidadesRdb.Checked) Or (wPesquisadoPara = 2 And GerarDebitosAvulsosRdb.Checked))
        DvwMotoristas.Visible = DvwMotoristas.Rows.Count > 0 And ((wPesquisadoPara = 1 And GerarMensalidadesRdb.Checked) Or (wPesquisadoPara = 2 And GerarDebitosAvulsosRdb.Checked))
        If DebitoAvulsoGbx.Visible Then CompetenciaPkr.Visible = False
    End Sub
    ''' <summary>
    ''' Lets a permitted user retype the monthly fee or discount of one row. The new value is
    ''' checked against the row's other amount, the stored values are updated through the
    ''' wUpdateMensalidade template, and the edited cells are marked in place.
    ''' </summary>
    Private Sub DvwMensalidade_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwMensalidade.CellDoubleClick
        Try

            Const coConta As Integer = 101
            Const coHistorico As Integer = 421
            Const coSeq As String = "seq"
            Const coMensalidade As String = "mensal"
            Const coDesconto As String = "desc"
            Const coPagar As String = "pagar"
            Const cotAlteradoEm As String = "alterado em"
            Const cotAlteradoPor As String = "alterado por"


            If Not PodeAlterarValoresMensalidades Then Exit Sub
            ' Header clicks report index -1 and are ignored.
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            Dim wNomeColuna As String = DvwMensalidade.Columns(e.ColumnIndex).Name

            If Not {coMensalidade, coDesconto}.Contains(wNomeColuna) Then Exit Sub

            ' If the grid is sorted by any other column, the first double-click only restores seq
            ' order and exits. The user must double-click again to edit.
            If DvwMensalidade.SortedColumn.Name <> coSeq Then DvwMensalidade.Sort(DvwMensalidade.Columns.Item(coSeq), ListSortDirection.Ascending) : Exit Sub
            ' The row's company, table and unit type identify what the update changes. The current
            ' amounts are kept for comparison and are also passed to the update.
            Dim wEmpresa As Integer = FInteiro(DvwMensalidade.Item("emp", e.RowIndex).Value)
            Dim wTabela As Integer = Val(DvwMensalidade.Item("tabela", e.RowIndex).Value)
            Dim wTipoUnidade As Integer = Val(DvwMensalidade.Item("tp unid", e.RowIndex).Value)
            Dim wMensalidade As Decimal = Fdecimal(DvwMensalidade.Item(coMensalidade, e.RowIndex).Value)
            Dim wDesconto As Decimal = Fdecimal(DvwMensalidade.Item(coDesconto, e.RowIndex).Value)
            Dim wPagar As Decimal = Fdecimal(DvwMensalidade.Item(coPagar, e.RowIndex).Value)
            ' The working fee is held in the field wVrMensalidade, and the working discount in
            ' wpVrDesconto.
            Dim wpVrMensalidade As Decimal
            wVrMensalidade = wMensalidade
            Dim wpVrDesconto As Decimal = wDesconto

            ' The loop prompts again after each rejected value and ends on cancel, no change, a
            ' failed update or a successful save.
            Do
                Dim wValor As String = If(wNomeColuna = coMensalidade, wMensalidade.ToString, wDesconto.ToString)
                wValor = InputBox($"Vr.{wNomeColuna}", wpProjeto, wValor)
                ' An empty reply, from Cancel or a cleared box, leaves without changes.
                If wValor = "" Then Exit Sub
                Dim wValorDecimal As Decimal
                ' The fee must be above zero and the discount zero or more. Text that does not
                ' parse is also rejected.
                If Not Decimal.TryParse(wValor, wValorDecimal) Or
                        (wNomeColuna = coMensalidade And wValorDecimal <= 0) Or
                        (wNomeColuna = coDesconto And wValorDecimal < 0) Then
                    FMsg("Valor incorreto", MessageBoxIcon.Exclamation) : Continue Do
                End If
                If wNomeColuna = coMensalidade Then wVrMensalidade = wValorDecimal
                If wNomeColuna = coDesconto Then wpVrDesconto = wValorDecimal
                Dim wValorAPagar As Decimal = wVrMensalidade - wpVrDesconto
                ' Example: fee 100 with a new discount of 100 gives 0 to pay, which is rejected,
                ' and the user is asked again.
                If wValorAPagar <= 0 Then
                    FMsg($"Mensalidade: R$ {wVrMensalidade.ToString} -{L}Desconto: R$ {wpVrDesconto.ToString} ={L}A pagar: R$ {wValorAPagar.ToString}{L}{L}Desconto tem que ser menor que mensalidade", MessageBoxIcon.Exclamation)
                    Continue Do
                End If

                ' If nothing changed, no update is run.
                If wVrMensalidade = wMensalidade And wpVrDesconto = wDesconto And wValorAPagar = wPagar Then Exit Sub
                ' The amount to pay is recalculated from the edited column's new value and the
                ' other column's original value.
                If wNomeColuna = coMensalidade Then
                    wpVrMensalidade = wValorDecimal : wpVrDesconto = wDesconto : wValorAPagar = wpVrMensalidade - wpVrDesconto
                ElseIf wNomeColuna = coDesconto Then
                    wpVrMensalidade = wMensalidade : wpVrDesconto = wValorDecimal : wValorAPagar = wpVrMensalidade - wpVrDesconto
                End If
                ' The template receives a newline, the row keys, the new amounts, the login, the
                ' fixed account and history codes, and finally the original fee and discount.
                wUpdate = String.Format(wUpdateMensalidade, vbNewLine, FSqlNumeric(wEmpresa, ","), FSqlNumeric(wTabela, ","), FSqlNumeric(wTipoUnidade, ","),
                              FSqlNumeric(wpVrMensalidade, ","), FSqlNumeric(wpVrDesconto, ","), FSqlStr(wpLogin, True, ","),
                              FSqlNumeric(coConta, ","), FSqlNumeric(coHistorico, ","),
                              FSqlNumeric(wMensalidade, ","), FSqlNumeric(wDesconto, ","))

                wStatus = FSqlExecuteScalar(wUpdate)
                ' If the status reports errors or alerts, the handler stops and the grid keeps its
                ' old values.
                If Not FSemErrosAlertas(wStatus) Then Return
                ' Only after a successful update are the cells changed and marked yellow, so the
                ' edit shows without reloading the grid.
                If wNomeColuna = coMensalidade Then DvwMensalidade.Item(coMensalidade, e.RowIndex).Value = wpVrMensalidade : DvwMensalidade.Item(coMensalidade, e.RowIndex).Style = DvwCellYellow
                If wNomeColuna = coDesconto Then DvwMensalidade.Item(coDesconto, e.RowIndex).Value = wpVrDesconto : DvwMensalidade.Item(coDesconto, e.RowIndex).Style = DvwCellYellow
                DvwMensalidade.Item(coPagar, e.RowIndex).Value = wValorAPagar : DvwMensalidade.Item(coPagar, e.RowIndex).Style = DvwCellYellow
                DvwMensalidade.Item(cotAlteradoEm, e.RowIndex).Value = Now : DvwMensalidade.Item(cotAlteradoEm, e.RowIndex).Style = DvwCellYellow
                DvwMensalidade.Item(cotAlteradoPor, e.RowIndex).Value = wpLogin : DvwMensalidade.Item(cotAlteradoPor, e.RowIndex).Style = DvwCellYellow
                Exit Do
            Loop
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub EmpresaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EmpresaCbx.SelectedIndexChanged
        Try
            ' Val reads the leading number of the item text, so "Todas" gives 0.
            wEmpresa = Val(EmpresaCbx.SelectedItem)
            FExibirResumo(1)
            HabilitarOuDesabilitarBotoesGeracaodeDebitos()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub ContaCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContaCbx.SelectedIndexChanged
        Try
            ' cCTA is reset first, so the placeholder at index 0 leaves an empty CTA. Any other
            ' index loads the account whose code is at the same position in lConta.
            cCTA = New CTA
            If ContaCbx.SelectedIndex > 0 Then
                cCTA = New CTA(lConta(ContaCbx.SelectedIndex))
            End If
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Hides every result grid, clears the totals and status, then reloads the price grid for the
    ''' combo's selected index. The company and unit-type codes are replaced by names taken by index
    ''' from aEmpresa and lTipoUnidade.
    ''' </summary>
    Private Sub FExibirResumo(wResumir As Integer)

        Try
            DvwPrecos.Visible = False : DvwResumo.Visible = False : DvwLancamentos.Visible = False : DvwMotoristas.Visible = False : DebitoAvulsoGbx.Visible = False
            StatusTxt.Text = "" : wQtTotal = 0 : wVrTotal = 0 : FTxtTextoCor(StatusTxt, "Nenhum prefixo encontrado", Color.Yellow)

            ' The filter uses the combo's position, not the parsed wEmpresa value.
            If FDvwFill(DvwPrecos, JalviRenSql.Connection, String.Format(wPrmSelect, vbNewLine, EmpresaCbx.SelectedIndex)) Then
                For w = 0 To DvwPrecos.RowCount - 1
                    DvwPrecos.Item("empresa", w).Value = aEmpresa(FInteiro(DvwPrecos.Item("empresa", w).Value))
                    DvwPrecos.Item("tipo", w).Value = lTipoUnidade(FInteiro(DvwPrecos.Item("tipo", w).Value))
                Next
                DvwPrecos.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            End If
            ' The prefix box is cleared and focused, ready for the next search.
            PrefixosTxt.Text = "" : PrefixosTxt.Focus()
        Catch ex As Exception
            FErro(ex, Me)
        End Try
    End Sub
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub
End Class
