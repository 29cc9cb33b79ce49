''' <summary>
''' Lists invoices from TB_FTR, joined to their debt record and contract, in a grid, filtered by
''' preview status, company, debt situation and a date range. On load it looks up the titles of two
''' configured history codes and writes them into the query template as the names of the underpaid
''' and overpaid difference columns. If either title is missing, the form closes. Each search builds
''' a where clause from the combos and dates, formats it into the template held in aFaturas(0),
''' stores the result in aFaturas(1) and hands the whole array to FDvwFill.
''' </summary>
Public Class FRMFTRC2

    Private Sub FRMFTRC2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            wFaturaRecMenor = FInteiro(FOcrSelect("FRMFTRC2-Histórico faturas recebidas a menor"))
            wFaturaRecMaior = FInteiro(FOcrSelect("FRMFTRC2-Histórico faturas recebidas a maior (multa/juros)"))
            cFaturaRecMenor = FTexto(FSqlExecuteScalar($"select Htrtitulo from TB_HTR where HtrHistorico={wFaturaRecMenor}"), 0)
            cFaturaRecMaior = FTexto(FSqlExecuteScalar($"select Htrtitulo from TB_HTR where HtrHistorico={wFaturaRecMaior}"), 0)
            ' Both titles are needed as column names. Exit Sub is required because Close does not
            ' stop the rest of this handler from running.
            If cFaturaRecMenor = "" Or cFaturaRecMaior = "" Then
                FMsg("Falta configurar históricos faturas recebidas menor/maior", MessageBoxIcon.Warning)
                Me.Close()
                Exit Sub
            End If
            ' The change is applied to the template itself, so every later search already carries
            ' the renamed columns.
            aFaturas(0) = aFaturas(0).Replace("[cFaturaRecMenor]", $"[{cFaturaRecMenor}]").Replace("[cFaturaRecMaior]", $"[{cFaturaRecMaior}]")
            Me.PreviasCbx.DataSource = aPrevias
            Me.EmpresaCbx.DataSource = aEmpresa
            Me.DbtSituacaoCbx.DataSource = aDbtSituacao
            FDvwBotaoDireitoMouse(Me.DvwFaturas)
            Me.AcceptButton = Me.PesquisarBtn
            Me.CancelButton = Me.SairBtn
            Me.PreviasCbx.SelectedIndex = EPrevias.SemPrevias
            ' Last day of the previous month: on 15 March, subtracting 15 days gives the last day
            ' of February.
            Me.AtePkr.Value = Today.Date.AddDays(-Today.Date.Day)
            ' First day of that same month: from 29 February, subtracting 29 days and adding 1
            ' gives 1 February.
            Me.DePkr.Value = Me.AtePkr.Value.Date.AddDays(-Me.AtePkr.Value.Date.Day + 1)
            Me.DePkr.Focus()
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DbtSituacaoCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DbtSituacaoCbx.SelectedIndexChanged
        ' These label choices must match the date column that PesquisarBtn_Click picks for the
        ' same index: 0 uses faturamento, 2 uses pagamento, and any other index uses vencimento.
        If Me.DbtSituacaoCbx.SelectedIndex = 0 Then
            Me.DeLbl.Text = "Faturamento:"
        ElseIf Me.DbtSituacaoCbx.SelectedIndex = 2 Then
            Me.DeLbl.Text = "Pagamento:"
        Else
            Me.DeLbl.Text = "Vencimento:"
        End If
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            ' Searches that include previews are refused unless the situation is Todas or
            ' EmAberto.
            If {EPrevias.ComPrevias, EPrevias.SoPrevias}.Contains(CType(Me.PreviasCbx.SelectedIndex, EPrevias)) And Not {EDbtSituacao.Todas, EDbtSituacao.EmAberto}.Contains(CType(Me.DbtSituacaoCbx.SelectedIndex, EDbtSituacao)) Then
                FMsg("Para consultar faturas nesta situação você deve selecionar S/PRÉVIAS", MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Me.AtePkr.Value < Me.DePkr.Value Then
                FMsg("A data final não pode ser menor que a inicial", MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Index 0 (c/prévias) maps to an empty string, so no preview condition is added.
            wWhere = aPreviasWhere(Me.PreviasCbx.SelectedIndex)
            ' The combo index is used directly as the FtrEmpresa value, and index 0 means all
            ' companies. " and " is only inserted when a condition already precedes it.
            wWhere &= If(Me.EmpresaCbx.SelectedIndex = 0, "", If(wWhere = "", "", " and ") & $"FtrEmpresa={Me.EmpresaCbx.SelectedIndex}")
            wWhere &= If(Me.DbtSituacaoCbx.SelectedIndex = 0, "", If(wWhere = "", "", " and ") & $"DbtSituacao={Me.DbtSituacaoCbx.SelectedIndex}")
            ' A date condition is always appended. For example, s/prévias, company 2 and situation
            ' 0 give "FtrPrevia is null and FtrEmpresa=2 and FtrFaturamento between …".
            wWhere &= If(wWhere = "", "", " and ")
            If Me.DbtSituacaoCbx.SelectedIndex = 0 Then
                wWhere &= $"FtrFaturamento between {FSqlData(Me.DePkr.Value.Date, "")} and {FSqlData(Me.AtePkr.Value.Date, "")}"
            ElseIf Me.DbtSituacaoCbx.SelectedIndex = 2 Then
                wWhere &= $"DbtPagamento between {FSqlData(Me.DePkr.Value.Date, "")} and {FSqlData(Me.AtePkr.Value.Date, "")}"
            Else
                wWhere &= $"DbtVencimento between {FSqlData(Me.DePkr.Value.Date, "")} and {FSqlData(Me.AtePkr.Value.Date, "")}"
            End If
            ' In the template, {0} becomes a line break and {1} becomes the where clause. Slot 0
            ' keeps the template intact for the next search.
            aFaturas(1) = String.Format(aFaturas(0), vbCrLf, wWhere)
            FDvwFill(Me, Me.DvwFaturas, aFaturas)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMFTRC2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub

#Region "Inicialização"
    ''' <summary>
    ''' The pipe-separated string holds one type code per selected column, in the same order (30
    ''' each). Adding or moving a column means editing both. The envio column picks one character of
    ''' ' EMC' by CldTipoEnvio+1, so 0 or null gives a blank.
    ''' </summary>
    Private aFaturas() As String = {
        "select FtrFatura[fatura], case when isnull(FtrPrevia,0)=1 then 'P' else ' ' end[prévia], FtrContrato[contrato], CldNome[nome], FtrCc[CC], FtrFaturamento[faturamento], FtrVencimento[vencimento],{0}" &
        "       FtrQtBoletos[boletos], FtrTributos[tributos], convert(date, FtrNfEmitidaEm)[NF emissão], FtrNF[NF], FtrCodigoVerificacao[cód.verif], substring(' EMC',IsNull(CldTipoEnvio,0)+1,1)[envio],{0}" &
        "       IsNull(CldEmailFaturamento, CldEmail)[e-mail], FtrVrCorridas[vr.corridas], FtrVrConveniadas[vr.conveniadas],{0}" &
        "       /*[DFT]*/FtrVrLiquido[vr.líquido],{0}" &
        "       case when DbtSituacao=2 and DbtVrPagamento<DbtVrDebito then DbtVrDebito-DbtVrPagamento else null end[cFaturaRecMenor],{0}" &
        "       case when DbtSituacao=2 and DbtVrPagamento>DbtVrDebito then DbtVrPagamento-DbtVrDebito else null end[cFaturaRecMaior],{0}" &
        "       FtrVrPagamento[vr.pago], DbtSituacao[situação], FtrEmpresa[empresa],{0}" &
        "       FtrPagamento[pagamento], FtrDtHrAlt[alterado em], FtrUsuarioAlt[alterado por], FtrUsuarioFat[faturado por], FtrUsuarioPgt[pago por], FtrPcMulta[% multa], FtrPcMora[% mora],{0}" &
        "       FtrContaCredito[conta crédito] from TB_FTR{0}" &
        "       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" &
        "       left join TB_CLD on CldContrato=FtrContrato{0}" &
        "       where {1}{0}" &
        "       order by FtrFatura desc",
                "---",
                "I|TC|I|T|T|D|D|I|TC|D|I|TC|TC|T|V|V|V|V|V|V|TC|I|D|DH|T|T|T|P|P|TD",
                "Nenhuma fatura encontrada"}
    'Tpos:I-Inteiro/TC-'1234'/T-Texto/D-Data/DH-Data e hora/P-Porcentagem/V-Numero c/2 casas
    Private aPrevias() As String = {"c/prévias", "s/prévias", "só prévias"}
    ''' <summary>
    ''' Indexes line up with aPrevias and EPrevias.
    ''' </summary>
    Private aPreviasWhere() As String = {"", "FtrPrevia is null", "FtrPrevia is not null"}
    Private wWhere As String
    Private wFaturaRecMenor, wFaturaRecMaior As Integer
    Private cFaturaRecMenor, cFaturaRecMaior As String
    ''' <summary>
    ''' Values 0 to 2 are the PreviasCbx indexes.
    ''' </summary>
    Enum EPrevias
        ComPrevias
        SemPrevias
        SoPrevias
    End Enum
#End Region

End Class
