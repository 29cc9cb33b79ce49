' Queries the trip table TB_CRF using the filters on the form and shows either a per-field summary
' in DvwResumo or a row list in DvwQrus. PesquisarBtn_Click builds the shared wWhere clause from
' the period, company, payment, situation and checkbox filters. It then fills DvwQrus directly
' when searching by typed numbers, or fills DvwResumo plus the payment totals otherwise.
' Double-clicking a summary row appends that row's value to the last wWhere and fills DvwQrus, so
' a search must run first. Selecting a DvwQrus row can load its voucher image into BoletoPbx, and
' double-clicking opens the prefix change or the row details.
Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form


    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click

        Dim wQrusStr As String = "0"
        Dim wCarStr As String = "0"

        ' When the situation combo index equals this value, no CrfSituacao condition is added to
        ' wWhere, so that index means no situation filter for the summary query.
        Dim SituacaoCancelada As Byte = 7
        Try
            ' Hides every result grid and value button up front, so an early exit below leaves no
            ' stale results on screen.
            DvwResumo.Visible = False
            DvwFormaPagto.Visible = False
            DvwQrus.Visible = False
            DvwQrusDepositos.Visible = False
            DvwResumoDepositos.Visible = False
            ValoresQruBtn.Visible = False
            ValoresMotBtn.Visible = False
            ' DEFINE AS CLASULAS WHERE DA CONSULTA DO RESUMO DAS CORRIDAS -----------------------------------------------------------
            If DataDePkr.Visible = True And DataAtePkr.Visible = True Then
                ' The dates are only checked when both pickers are shown.
                If DataAtePkr.Value < DataDePkr.Value Then
                    FMsg("A data final não pode ser anterior à data inicial", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' The combo index picks entries from the parallel arrays aCampo, aSelect and aStyle,
            ' so all three must have an entry for every combo item.
            iCampo = CampoCbx.SelectedIndex
            wCampoDvw = aCampo(iCampo)
            wSelect = aSelect(iCampo)
            wStyle = aStyle(iCampo)

            ' Each later condition is joined with " and " only when wWhere already holds
            ' something. Example: company index 2 and payment index 1 give "<period> and
            ' CrfEmpresa=2 and CrfFormaPagto=1". Combo indexes are used directly as codes, so
            ' combo order must match the stored codes.
            wWhere = FPkrPeriodo("CrfData", DataDePkr, DataAtePkr, False, False)
            If EmpresaCbx.SelectedIndex <> 0 Then wWhere += $"{If(wWhere = "", "", " and ")}{$"CrfEmpresa={EmpresaCbx.SelectedIndex}"}"
            If FormaPagtoCbx.SelectedIndex <> 0 Then wWhere += $"{If(wWhere = "", "", " and ")}{$"CrfFormaPagto={FormaPagtoCbx.SelectedIndex}"}"
            If SituacaoCbx.SelectedIndex <> SituacaoCancelada Then wWhere += $"{If(wWhere = "", "", " and ")}{$"CrfSituacao={SituacaoCbx.SelectedIndex}"}"
            If QrusSemValorChk.Checked Then wWhere += $"{If(wWhere = "", "", " and ")}isnull(CrfVrCorrida,0.00)=0"
            ' Field indexes 5 and 6 only count rows that have a destination or an origin value.
            If iCampo = 5 Then wWhere += $"{If(wWhere = "", "", " and ")}isnull(CrfRtDestino, 0)>0"
            If iCampo = 6 Then wWhere += $"{If(wWhere = "", "", " and ")}isnull(CrfRtOrigem, 0)>0"

            If PerfilChk.Checked Then wWhere += $"{If(wWhere = "", "", " and ")} CrfPerfil>0"

            ' Adds the where keyword and a trailing line break so the clause can be placed
            ' straight into the query templates.
            If wWhere <> "" Then wWhere = $"       where {wWhere}{vbCrLf}"

            VisualizarVoucherChk.Checked = False
            StatusTxt.Visible = False
            ReativarCorridaBtn.Enabled = False
            QtaBtn.Enabled = False

            ' Row limits come from configuration. A zero result falls back to 5000 before 18:00
            ' and 50000 from 18:00 on.
            wTopAntesDas18 = CInt(Funções.FInteiro(Funções.FOcrSelect("MÁXIMO DE CORRIDAS POR CONSULTA ANTES DAS 18:00 HS")))
            wTopApardirDas18 = CInt(Funções.FInteiro(Funções.FOcrSelect("MÁXIMO DE CORRIDAS POR CONSULTA A PARTIR DAS 18:00 HS")))

            If wTopAntesDas18 = 0 Then wTopAntesDas18 = 5000
            If wTopApardirDas18 = 0 Then wTopApardirDas18 = 50000

            ' Uses the database server's clock, not the local one. At 17:59 server time the limit
            ' is wTopAntesDas18; at 18:00 it is wTopApardirDas18.
            wTopAtual = If(Funções.FDateTimeServer(Publico.JalviRenSql.Connection).Hour >= 18, wTopApardirDas18, wTopAntesDas18)

            ' CONSULTA O RESUMO DAS CORRIDAS DO PERÍODO INFORMADO  -----------------------------------------------------------------
            wTop = $"top {wTopAtual} "

            If {EPesquisar.Corrida, EPesquisar.Boleto, EPesquisar.QruId}.Contains(iCampo) Or QrusTxt.Text <> "" Then ' PESQUISA POR QRUS INFORMADAS
                Dim iCampoQru As Integer = If({EPesquisar.Corrida, EPesquisar.Boleto, EPesquisar.QruId}.Contains(iCampo), iCampo, EPesquisar.Corrida)
                QrusTxt.Text = Funções.FTrim(QrusTxt.Text.Replace(vbCrLf, " ").Replace(vbTab, " "), 0).Replace(" ", ",") ' REMOVE ENTER, TAB E ESPAÇOS; SUBSTITUI OS ESPAÇOS POR VÍRGULAS
                wQrusStr = QrusTxt.Text ' INFORMA AS QRUS QUE SERÃO CONSULTADAS
                If wQrusStr <> "" And Not FListaDeInteirosValida(wQrusStr, 9, True) Then ' INTEIROS MÁXIMO DE 9 POSIÇÕES
                    FMsg("Número(s) incorreto(s)", MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    QrusTxt.Text = ""
                End If

                If wQrusStr = "" Then ' CORRIDAS NÃO INFORMADAS
                    wSelectQrus = $"select count(1) from TB_CRF{vbCrLf}{wWhere}"
                    Dim quant As Int32 = Funções.FInteiro(FSqlExecuteScalar(wSelectQrus))
                    ' Example after 18:00 with defaults: 8000 rows ask for confirmation, and 60000
                    ' rows warn that only the first 50000 are shown. Before 18:00 wTopAtual equals
                    ' wTopAntesDas18, so only the second branch can fire. Both prompts default to
                    ' No.
                    If quant > wTopAntesDas18 And quant <= wTopAtual Then
                        If FYesNo($"Foram encontradas {Funções.FInteiroMask(quant, 0, False)} corridas.{vbCrLf}{vbCrLf}Quer prosseguir?", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Sub
                        End If
                    ElseIf quant > wTopAtual Then
                        If FYesNo($"Foram encontradas {Funções.FInteiroMask(quant, 0, False)} corridas.{vbCrLf}Serão exibidas apenas as {Funções.FInteiroMask(wTopAtual, 0, False)} primeiras.{vbCrLf}{vbCrLf}Quer prosseguir?", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    wOrderBy = "CrfData, CrfTipoQru"
                    wSelectQrus = $"{String.Format(SelectQrus, vbCrLf, wTop, wWhere, wOrderBy)}"
                Else
                    ' In list mode wWhere is replaced by the number list plus the period, so the
                    ' company, payment, situation and checkbox filters are dropped. A summary
                    ' double-click later reuses this clause.
                    wTop = ""
                    wWhere = $"       where {FSqlInteiros(wQrusStr, aCampoSql(CInt(iCampoQru)), True)}{FPkrPeriodo("CrfData", DataDePkr, DataAtePkr, True, False)}{vbCrLf}" ' SELECIONA QRUS PELA LISTA E DAS DATAS SELECIONADAS
                    ' Sorting by the searched column groups the results per number, newest date
                    ' first.
                    wOrderBy = $"{aCampoSql(CInt(iCampoQru))}, CrfData desc, CrfTipoQru"
                    wSelectQrus = $"{String.Format(SelectQrus, vbCrLf, wTop, wWhere, wOrderBy)}"
                End If

                Dim ok As Boolean = FDvwFill(DvwQrus, Publico.JalviRenSql.Connection, wSelectQrus, "Nenhuma corrida encontrada", True, False, True, "")
                If Not ok Then QrusTxt.Text = wQrusStr

                ' Reactivate and cancel are enabled only with the matching permission and at least
                ' one row.
                ReativarCorridaBtn.Enabled = PodeReativarCorridas And DvwQrus.Rows.Count > 0
                QtaBtn.Enabled = PodeCancelarCorridas And DvwQrus.Rows.Count > 0
            Else
                ' Fills the summary template, whose placeholders are the line break, the grouping
                ' column and the where clause.
                wSelectResumo = String.Format(wSelect, vbCrLf, wCampoDvw, wWhere)
                DvwFormaPagto.Visible = False
                DvwQrus.Visible = False
                wDvwResumoVisible = False

                Dim ok As Boolean = FDvwFill(DvwResumo, wSelectResumo, wStyle, "Nenhuma corrida encontrada", "", True)
                If Not ok Then Exit Sub

                ' DEFINE A CLAUSULA WHERE DO RESUMO DAS CORRIDAS POR FORMA DE PAGAMENTO -------------------------------------------------------------
                wWhereFormaPagto = FPkrPeriodo("CrfData", DataDePkr, DataAtePkr, True, False) _
                                 & $"{If(Val(FormaPagtoCbx.SelectedItem) > 0, $" and CrfFormaPagto={Val(FormaPagtoCbx.SelectedItem)}", "")}" _
                                 & $"{If(Val(SituacaoCbx.SelectedItem) = 7, " and CrfSituacao>=2", $" and CrfSituacao={Val(SituacaoCbx.SelectedItem)}")}"

                ' TOTALIZA POR FORMA DE PAGAMENTO --------------------------------------------------------------------------------------------------------
                aDvwFormaPagto(1) = String.Format(aDvwFormaPagto(0), vbCrLf, FSqlData(DataDePkr.Value, ","), FSqlData(DataAtePkr.Value, ","), wWhereFormaPagto)
                ' aDvwFormaPagto is a shared array: slot 0 holds the template, slot 1 the filled
                ' query and slot 4 the print title.
                If FDvwFill(Me, DvwFormaPagto, aDvwFormaPagto) Then
                    aDvwFormaPagto(4) = FStrPeriodo("Resumo das corridas realizadas ", DataDePkr, DataAtePkr)
                    ' The situation text is appended only when a specific situation is chosen.
                    If Val(SituacaoCbx.SelectedItem) <> 7 Then aDvwFormaPagto(4) += $" em situação {SituacaoCbx.SelectedItem})"
                    FDvwImpressao(Me, DvwFormaPagto, aDvwFormaPagto, New String() {"forma pagto|TOTAL", "quant", "valor"}, 1024, 0, "R", False)
                End If
                wDvwResumoVisible = True

                ' The Tag serves as the export name. DvwResumo_CellDoubleClick later tests its
                ' prefix against cComissionadasTag.
                DvwResumo.Tag = $"{Publico.lEmpresaDados(1).NomeFantasia}.resumo.de.corridas.no.periodo.de.{Format(DataDePkr.Value, "dd.MM.yyyy")}.a.{Format(DataAtePkr.Value, "dd.MM.yyyy")}"

                ' Totals are summed from the "quant" and "valor" columns, so every summary
                ' template must return both columns.
                wQuantTotal = 0
                wValorTotal = 0.0
                For n As Integer = 0 To DvwResumo.RowCount - 1
                    wQuantTotal += Funções.FInteiro(DvwResumo.Rows(n).Cells("quant").Value)
                    wValorTotal += Funções.Fdecimal(DvwResumo.Rows(n).Cells("valor").Value)
                Next

                FTxtTextoCor(StatusTxt, $"{Funções.FInteiroMask(wQuantTotal, 0, False)} QRUs / {Funções.FdecimalMask(wValorTotal, False, True, 0)}", SystemColors.Window, True)
                FTxtReadOnly(StatusTxt, True, False, True, True, True)
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the last search to the double-clicked summary value and lists the matching rows in
    ''' DvwQrus.
    ''' </summary>
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        Try
            ValoresQruBtn.Visible = False
            ValoresMotBtn.Visible = False
            ' A negative row index means the header was clicked.
            If e.RowIndex < 0 Then Exit Sub
            ' In the commission view the key is the row's contract and the filter column becomes
            ' CrfContrato.
            If DvwResumo.Tag.ToString.StartsWith(cComissionadasTag) Then
                wCampoSql = Funções.FInteiro(DvwResumo.Rows(e.RowIndex).Cells("contrato").Value)
                DvwResumo.Tag = $"Comissionadas - Corridas.realizadas.no.periodo.de.{Format(DataDePkr.Value, "dd.MM.yyyy")}.a.{Format(DataAtePkr.Value, "dd.MM.yyyy")}"
            ElseIf CampoCbx.SelectedIndex = 1 Then ' VALOR ESTÁ NA COLUNA "data" DA QRU - CONVERTE PARA SQL DATA --------------------------------------------------------------------
                wCampoSql = Funções.FSqlData(DvwResumo.Rows(e.RowIndex).Cells(aCampo(CampoCbx.SelectedIndex)).Value, "")
                DvwResumo.Tag = $"Corridas.realizadas.em.{Format(DvwResumo.Rows(e.RowIndex).Cells(aCampo(CampoCbx.SelectedIndex)).Value, "dd.MM.yyyy")}"
            Else  ' VALOR ESTÁ NA COLUNA "id" DO TIPO DE QRU - CONVERTE PARA SQL NUMÉRIO
                wCampoSql = FSqlNumeric(DvwResumo.Rows(e.RowIndex).Cells(aCampo(CampoCbx.SelectedIndex)).Value, "", True)
                DvwResumo.Tag = $"Corridas.realizadas.no.periodo.de.{Format(DataDePkr.Value, "dd.MM.yyyy")}.a.{Format(DataAtePkr.Value, "dd.MM.yyyy")}"
            End If

            ' Appends to wWhere left by the last search. Example: "       where <period>" plus
            ' line break becomes "... and  CrfTipoQru=3" plus line break when an id column is
            ' chosen. An empty wWhere starts a new where instead.
            wWhereResumo = $"{wWhere}{If(wWhere = "", "       where ", " and ")} {If(DvwResumo.Tag.ToString.StartsWith(cComissionadasTag), "CrfContrato", aCampoSql(CampoCbx.SelectedIndex))}={wCampoSql}{vbCrLf}"

            ' CONSULTA AS QRUS DO RESUMO DAS CORRIDAS SELECIONADO -----------------------------------------------------------
            wTop = ""
            ' Users allowed to change billing values get rows grouped by user first.
            wOrderBy = If(PodeAlterarValoresCorridasFaturar, "CrfUsuario, CrfData, CrfInicio, CrfQru", "CrfData, CrfInicio")
            wSelectQrus = $"{String.Format(SelectQrus, vbCrLf, wTop, wWhereResumo, wOrderBy)}"
            FDvwFill(DvwQrus, Publico.JalviRenSql.Connection, wSelectQrus, "Nenhuma QRU encontrada", True, False, True, "")
            ReativarCorridaBtn.Enabled = PodeReativarCorridas And DvwQrus.Rows.Count > 0
            QtaBtn.Enabled = PodeCancelarCorridas And DvwQrus.Rows.Count > 0

            ' The value buttons appear only with rows, permission, field index 0, a situation
            ' among the three listed, and the clicked row's contract in
            ' aContratosQuePermitemAlteracaoNoValorDasCorridas.
            If DvwQrus.Rows.Count > 0 And PodeAlterarValoresCorridasFaturar And CampoCbx.SelectedIndex = 0 _
            And {ECrfSituacao.Depositada, ECrfSituacao.NaoFaturar, ECrfSituacao.Faturada}.Contains(SituacaoCbx.SelectedIndex) Then
                ValoresQruBtn.Visible = Array.IndexOf(aContratosQuePermitemAlteracaoNoValorDasCorridas, Funções.FTexto(DvwResumo.Rows(e.RowIndex).Cells("contrato").Value, 0)) >= 0
                ValoresMotBtn.Visible = Array.IndexOf(aContratosQuePermitemAlteracaoNoValorDasCorridas, Funções.FTexto(DvwResumo.Rows(e.RowIndex).Cells("contrato").Value, 0)) >= 0
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

#Region " TRATA A IMAGEM DO VOUCHER DE UMA UMA QRU NO CELL DOUBLE CLICK "

    Private Sub VisualizarVoucherChk_CheckedChanged(sender As Object, e As EventArgs) Handles VisualizarVoucherChk.CheckedChanged
        If VisualizarVoucherChk.Checked Then
            DvwQrusCurrentCellChanged()
        Else
            ' Gives the picture's height plus the 6 px gap back to the grid, mirroring the shrink
            ' in ExibirImagemVoucher. The Visible check stops the grid from growing twice.
            If BoletoPbx.Visible Then ' AJUSTA O TAMANHO DA LISTA DE QRUS
                BoletoPbx.Visible = False
                BoletoPbx.Image = Nothing
                DvwQrus.Size = New Size(DvwQrus.Size.Width, DvwQrus.Size.Height + BoletoPbx.Size.Height + 6)
            End If
        End If
    End Sub

    Private Sub DvwQrus_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwQrus.CurrentCellChanged
        DvwQrusCurrentCellChanged()
    End Sub

    Private Sub DvwQrusCurrentCellChanged()
        Dim cell As DataGridViewCell
        cell = DvwQrus.CurrentCell
        ' Errors are ignored so moving through the grid is never interrupted by a failed image
        ' load.
        Try
            If cell IsNot Nothing Then ' GARANTE QUE O FOCO ACOMPANHA A VISUALIZAÇÃO DO VOUCHER
                ExibirImagemVoucher(cell.ColumnIndex, cell.RowIndex)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DvwQrus_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwQrus.CellClick
        ExibirImagemVoucher(e.ColumnIndex, e.RowIndex)
    End Sub

    ''' <summary>
    ''' The grid shrinks only on the first show, while the picture is hidden and the checkbox is on.
    ''' Later calls just swap the image. An empty "url" cell clears the image. PictureBox.Load reads
    ''' the address synchronously, and any failure is silently ignored, leaving the previous image
    ''' in place.
    ''' </summary>
    Private Sub ExibirImagemVoucher(ColumnIndex As Int32, RowIndex As Int32)
        Try
            If DvwQrus.Visible And RowIndex >= 0 And ColumnIndex >= 0 Then
                If Not BoletoPbx.Visible And VisualizarVoucherChk.Checked Then
                    DvwQrus.Size = New Size(DvwQrus.Size.Width, DvwQrus.Size.Height - (BoletoPbx.Size.Height + 6))
                    BoletoPbx.Image = Nothing
                    BoletoPbx.Visible = True
                End If

                Dim wUrl As String = Funções.FTexto(DvwQrus.Rows(RowIndex).Cells("url").Value, 0)
                If BoletoPbx.Visible And wUrl = "" Then BoletoPbx.Image = Nothing
                If BoletoPbx.Visible And wUrl <> "" Then BoletoPbx.Load(Funções.FTexto(DvwQrus.Rows(RowIndex).Cells("url").Value, 0))
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " EXIBE OS DETALHES DA QRU "

    Private Sub DvwQrus_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwQrus.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub

        ' Records the clicked cell so later code can refer back to the row being shown.
        wQruExibidaColumnIndex = e.ColumnIndex
        wQruExibidaRowIndex = e.RowIndex

        If e.ColumnIndex >= 0 Then
            ' Double-clicking the "pref qru" column edits the prefix instead of opening the
            ' details.
            If DvwQrus.Columns(e.ColumnIndex).Name = "pref qru" Then
                AlterarPrefixoQru(e.RowIndex)
                Exit Sub
            End If
        End If
        ExibirDadosDaQru()
    End Sub

#End Region

End Class
