''' <summary>
''' Builds a twelve-month grid per registration number from two SQL queries over TB_DDB, TB_DBT and
''' TB_MTR, and flags months needing attention. One query sums DbtVrDebito per month and the other
''' sums DbtSituacao per month. DataAtePkr is held on the first of a month, and AjustarPeriodo keeps
''' DataDePkr eleven months earlier. Pesquisar copies both templates, renames their colN
''' placeholders to MM/yy labels, fills in declarations and an optional filter, and loads the hidden
''' grids DvwDdb and DvwPgt. It then walks both grids row by row, counts missing months, marks
''' flagged ones and passes the result to Dvw.
''' </summary>
Public Class FRMDBTC4

    Private wHistorico As Short = 101

#Region "SELECT COMPLETO P/ CARREGAR COLUNAS DEBITOS E PAGAMENTOS"
    ''' <summary>
    ''' Debit template whose placeholders are {0} line break, {1} history value, {2} month
    ''' declarations, {3} year declarations and {4} optional where clause. Each of the twelve
    ''' union-all branches puts DbtVrDebito only into its own colN, with 0.00 in the others.
    ''' Grouping by registration and summing therefore gives one row per registration, with each
    ''' month's total in its own column. faltando and inadimplente start empty and are filled by
    ''' Pesquisar.
    ''' </summary>
    Private wSelectDdb As String =
        "declare @Historico smallint={1}" +
        "{0}" +
        "{2}" +
        "{3}" +
        "select IsNull(MtrPrefixo, MtrExPrefixo)[prefixo], DdbMatricula[matrícula], MtrNome[nome], MtrAdmissao[admissão], MtrDesligamento[desligamento], MtrTipoUnidade[tipo], " +
        "{0}" +
        "       SUM([col1])[col1], SUM([col2])[col2], SUM([col3])[col3], SUM([col4])[col4], SUM([col5])[col5], SUM([col6])[col6]," +
        "{0}" +
        "       SUM([col7])[col7], SUM([col8])[col8], SUM([col9])[col9], SUM([col10])[col10], SUM([col11])[col11], SUM([col12])[col12], " +
        "0[faltando], ''[inadimplente] " +
        "from{0}" +
        "      (select DdbMatricula, DdbNumero, DbtVrDebito[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M1  and DdbAnoCompetencia=@A1  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1], DbtVrDebito[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M2  and DdbAnoCompetencia=@A2  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2], DbtVrDebito[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M3  and DdbAnoCompetencia=@A3  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3], DbtVrDebito[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M4  and DdbAnoCompetencia=@A4  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4], DbtVrDebito[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M5  and DdbAnoCompetencia=@A5  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5], DbtVrDebito[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M6  and DdbAnoCompetencia=@A6  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6], DbtVrDebito[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M7  and DdbAnoCompetencia=@A7  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7], DbtVrDebito[col8],        0.00[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M8  and DdbAnoCompetencia=@A8  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8], DbtVrDebito[col9],        0.00[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M9  and DdbAnoCompetencia=@A9  union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9], DbtVrDebito[col10],        0.00[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M10 and DdbAnoCompetencia=@A10 union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10], DbtVrDebito[col11],        0.00[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M11 and DdbAnoCompetencia=@A11 union all{0}" +
        "       select DdbMatricula, DdbNumero,        0.00[col1],        0.00[col2],        0.00[col3],        0.00[col4],        0.00[col5],        0.00[col6],        0.00[col7],        0.00[col8],        0.00[col9],        0.00[col10],        0.00[col11], DbtVrDebito[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M12 and DdbAnoCompetencia=@A12)  " +
        " as TMP" +
        "{0}" +
        "       left join TB_MTR on MtrMatricula=DdbMatricula" +
        "{0}" +
        "{4}" +
        "       group by DdbMatricula, MtrPrefixo, MtrExPrefixo, MtrNome, MtrAdmissao, MtrDesligamento, MtrTipoUnidade" +
        "{0}" +
        "       order by [prefixo]" +
        "{0}"

    ''' <summary>
    ''' Same shape as wSelectDdb, but each month column sums DbtSituacao with integer zeros. Because
    ''' filter, grouping and ordering match the debit query, rows of the two results can be paired
    ''' by index.
    ''' </summary>
    Private wSelectPgt As String =
        "declare @Historico smallint={1}" +
        "{0}" +
        "{2}" +
        "{3}" +
        "select IsNull(MtrPrefixo, MtrExPrefixo)[prefixo], DdbMatricula[matrícula], MtrNome[nome], MtrAdmissao[admissão], MtrDesligamento[desligamento], MtrTipoUnidade[tipo], " +
        "{0}" +
        "       SUM([col1])[col1], SUM([col2])[col2], SUM([col3])[col3], SUM([col4])[col4], SUM([col5])[col5], SUM([col6])[col6]," +
        "{0}" +
        "       SUM([col7])[col7], SUM([col8])[col8], SUM([col9])[col9], SUM([col10])[col10], SUM([col11])[col11], SUM([col12])[col12], " +
        "0[faltando], ''[inadimplente] " +
        "from{0}" +
        "      (select DdbMatricula, DdbNumero, DbtSituacao[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M1  and DdbAnoCompetencia=@A1  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1], DbtSituacao[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M2  and DdbAnoCompetencia=@A2  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2], DbtSituacao[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M3  and DdbAnoCompetencia=@A3  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3], DbtSituacao[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M4  and DdbAnoCompetencia=@A4  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4], DbtSituacao[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M5  and DdbAnoCompetencia=@A5  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5], DbtSituacao[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M6  and DdbAnoCompetencia=@A6  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6], DbtSituacao[col7],           0[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M7  and DdbAnoCompetencia=@A7  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7], DbtSituacao[col8],           0[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M8  and DdbAnoCompetencia=@A8  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8], DbtSituacao[col9],           0[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M9  and DdbAnoCompetencia=@A9  union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9], DbtSituacao[col10],           0[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M10 and DdbAnoCompetencia=@A10 union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10], DbtSituacao[col11],           0[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M11 and DdbAnoCompetencia=@A11 union all{0}" +
        "       select DdbMatricula, DdbNumero,           0[col1],           0[col2],           0[col3],           0[col4],           0[col5],           0[col6],           0[col7],           0[col8],           0[col9],           0[col10],           0[col11], DbtSituacao[col12] from TB_DDB left join TB_DBT on DbtTipo=2 and DbtDocumento=DdbNumero  where DdbHistorico=@Historico and DdbMesCompetencia=@M12 and DdbAnoCompetencia=@A12)  " +
        " as TMP" +
        "{0}" +
        "       left join TB_MTR on MtrMatricula=DdbMatricula" +
        "{0}" +
        "{4}" +
        "       group by DdbMatricula, MtrPrefixo, MtrExPrefixo, MtrNome, MtrAdmissao, MtrDesligamento, MtrTipoUnidade" +
        "{0}" +
        "       order by [prefixo]" +
        "{0}"

    ''' <summary>
    ''' Label of the month being scanned; it must equal one of the renamed query columns.
    ''' </summary>
    Private wMesAno As String
    Private wMeses As String
    Private wAnos As String
    ''' <summary>
    ''' Working copy of wSelectDdb; the template itself stays unchanged, so each search starts from
    ''' unreplaced placeholders.
    ''' </summary>
    Private wSelectD As String
    ''' <summary>
    ''' Working copy of wSelectPgt, kept apart from the template for the same reason.
    ''' </summary>
    Private wSelectP As String
    ''' <summary>
    ''' Optional where line built from the prefix box and the situation choice; empty when neither
    ''' filters.
    ''' </summary>
    Private wWhere As String
    ''' <summary>
    ''' Admission date of the row being scanned, snapped to day 1.
    ''' </summary>
    Private wAdmissao As Date
    ''' <summary>
    ''' Dismissal date of the row being scanned, snapped to day 1.
    ''' </summary>
    Private wDesligamento As Date
    ''' <summary>
    ''' First month of the window, taken from DataDePkr.
    ''' </summary>
    Private wMesAnoInicial As Date
    ''' <summary>
    ''' Month being handled in both loops: wMesAnoInicial plus the loop counter minus one.
    ''' </summary>
    Private wMesAnoAtual As Date

#End Region

    Private Sub FRMDBTC4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SituacaoCbx.DataSource = New String() {"Todos", "1-Ativos", "2-Em QRT", "3-Inativos"}
        SituacaoCbx.SelectedIndex = 1

        MdiParent = MDIPrincipal
        MinimumSize = Size
        Me.AcceptButton = PesquisarBtn
        Me.CancelButton = SairBtn

        Show()
        FFrmLoadWLS(Me, True, True)

        ' After the 15th, the end of the window moves to the next month. Example: 20 Mar 2025
        ' becomes 20 Apr 2025 here and 1 Apr 2025 on the next line, while 10 Mar 2025 becomes 1
        ' Mar 2025. Each assignment raises ValueChanged, which recomputes DataDePkr.
        DataAtePkr.Value = DataAtePkr.Value.AddMonths(If(Now.Day <= 15, 0, 1))
        ' Subtracting Day-1 days lands on day 1 of the same month; for example, 20 Apr minus 19
        ' days is 1 Apr.
        DataAtePkr.Value = DataAtePkr.Value.AddDays(-DataAtePkr.Value.Day + 1)
        FDvwBotaoDireitoMouse(Dvw)

        ' Both source grids stay hidden; the user only sees Dvw.
        DvwDdb.Visible = False
        DvwPgt.Visible = False

    End Sub

    ''' <summary>
    ''' Keeps the start of the window in step with every change to the end date, including the two
    ''' made in the load handler.
    ''' </summary>
    Private Sub DataAtePkr_ValueChanged(sender As Object, e As EventArgs) Handles DataAtePkr.ValueChanged

        Call AjustarPeriodo()

    End Sub

    Private Sub AjustarPeriodo()

        ' DataAtePkr is held on day 1, so this gives the first day of the month 11 months earlier.
        ' Example: 1 Apr 2025 gives 1 May 2024.
        DataDePkr.Value = DataAtePkr.Value.AddMonths(-11)
        ' Snaps to day 1 even when DataAtePkr is not yet on day 1, as happens during the first
        ' assignment in the load handler.
        DataDePkr.Value = DataDePkr.Value.AddDays(-DataDePkr.Value.Day + 1)

    End Sub

    ''' <summary>
    ''' Selecting all the text lets a new prefix list replace the old one just by typing.
    ''' </summary>
    Private Sub PrefixosTxt_GotFocus(sender As Object, e As EventArgs) Handles PrefixosTxt.GotFocus

        Call PrefixosTxt.SelectAll()

    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click

        Call Pesquisar()

    End Sub

    ''' <summary>
    ''' Each step depends on the previous one: both queries are built, loaded and cross-checked by
    ''' row count, then every row is scanned. The form is disabled during the run and re-enabled
    ''' after the Try block, whether the run finishes, leaves through Exit Try or fails into FErro.
    ''' </summary>
    Private Sub Pesquisar()

        Try

            ' Validation comes before the form is disabled, so this early Exit Sub leaves the form
            ' usable.
            If Not FListaDeInteirosValida(PrefixosTxt.Text, 6, True) Then
                FMsg("Prefixo(s) incorreto(s)", MessageBoxIcon.Warning)
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor : Enabled = False

            ' Reset on each search, because the month loop appends to them.
            wMeses =
                ""

            wAnos =
                ""

            ' Fresh copies are needed each time, since Replace and String.Format below consume the
            ' placeholders.
            wSelectD =
                wSelectDdb

            wSelectP =
                wSelectPgt

            wMesAnoInicial = DataDePkr.Value.Date

            ' Month N of the window is wMesAnoInicial plus N-1 months. Example: with DataDePkr on
            ' 1 May 2024, month 1 is 05/24 and month 12 is 04/25.
            For wContador = 1 To 12

                wMesAnoAtual =
                    wMesAnoInicial.AddMonths(wContador - 1)

                ' The closing bracket in [colN] stops [col1] from matching inside [col10] to
                ' [col12]. Renaming runs before String.Format, and the MM/yy labels add no braces,
                ' so the format placeholders are left intact.
                wSelectD =
                    wSelectD.Replace(
                        String.Format("[col{0}]",
                        wContador),
                        String.Format("[{0}/{1}]",
                            wMesAnoAtual.Month.ToString.PadLeft(2, "0"),
                            wMesAnoAtual.Year.ToString.Substring(2, 2)
                        )
                    )

                ' Same renaming for the situation query, so both grids end up with identical month
                ' column names.
                wSelectP =
                    wSelectP.Replace(
                        String.Format("[col{0}]",
                        wContador),
                        String.Format("[{0}/{1}]",
                            wMesAnoAtual.Month.ToString.PadLeft(2, "0"),
                            wMesAnoAtual.Year.ToString.Substring(2, 2)
                        )
                    )

                ' Writes six declarations per line, indenting positions 1 and 7 by eight spaces;
                ' month 1 of the example adds "@M1 tinyint=5, ". Every entry ends with a comma,
                ' the twelfth included, because the year list in {3} continues the same declare.
                wMeses &=
                    String.Format(
                        "{0}@M{1} tinyint={2}{3}",
                        If(wContador Mod 6 = 1, Space(8), ""),
                        wContador,
                        wMesAnoAtual.Month,
                        If(wContador Mod 6 = 0, "," & vbCrLf, ", ")
                    )

                ' Built like the month list, but the twelfth entry ends with a blank line instead
                ' of a comma, which closes the declaration before the select.
                wAnos &=
                    String.Format(
                        "{0}@A{1} smallint={2}{3}",
                        If(wContador Mod 6 = 1, Space(8), ""),
                        wContador,
                        wMesAnoAtual.Year,
                        If(wContador = 6, "," & vbCrLf, If(wContador = 12, vbCrLf & vbCrLf, ", "))
                    )

            Next

            ' An empty prefix box means no prefix filter. The parentheses keep the prefix
            ' condition grouped when the situation test is joined to it with and.
            wWhere =
                If(
                    PrefixosTxt.Text = "", "",
                    String.Format("({0})", FSqlInteiros(PrefixosTxt.Text, "IsNull(MtrPrefixo, MtrExPrefixo)", True))
                )

            If SituacaoCbx.SelectedIndex > 0 Then
                wWhere &=
                    If(wWhere = "", "", " and ") +
                    String.Format("MtrSituacao={0}", SituacaoCbx.SelectedIndex)
            End If

            ' The where line is emitted only when there is a condition; otherwise {4} is empty and
            ' the query goes straight to group by.
            If wWhere <> "" Then
                wWhere = String.Format("       where {1}{0}", vbCrLf, wWhere)
            End If

            ' Fills the five placeholders in the order the templates expect: line break, history,
            ' months, years, filter.
            wSelectD =
                String.Format(wSelectD, vbCrLf, FSqlNumeric(wHistorico, ",", True), wMeses, wAnos, wWhere)

            wSelectP =
                String.Format(wSelectP, vbCrLf, FSqlNumeric(wHistorico, ",", True), wMeses, wAnos, wWhere)

            ' A false result from the debit load ends the search before the situation query runs.
            If Not FDvwFill(DvwDdb, JalviRenSql.Connection, wSelectD, "Não há dados a serem consultados", False, False, True, "") Then
                Exit Try
            End If

            FDvwFill(DvwPgt, JalviRenSql.Connection, wSelectP, "", False, False, True, "")

            ' The scan pairs the two grids by row index, so a count mismatch stops the search
            ' before any row of DvwPgt is read.
            If DvwDdb.RowCount <> DvwPgt.RowCount Then
                FMsg("Tente novamente", MessageBoxIcon.Warning)
                Exit Try
            End If

            FDvwStyle(DvwDdb, "FD║000|I|T|D|D|I|V|V|V|V|V|V|V|V|V|V|V|V|I")
            PrefixosTxt.SelectAll()

            'SCAN INADIMPLÊNCIA
            For linha As Integer = 0 To DvwDdb.RowCount - 1
                wAdmissao = CDate(FData(DvwDdb.Item("admissão", linha).Value, True))
                wDesligamento = CDate(FData(DvwDdb.Item("desligamento", linha).Value, True))

                ' A Date.MinValue admission counts from the first month of the window; a
                ' Date.MinValue dismissal counts up to DataAtePkr.
                If wAdmissao = Date.MinValue Then wAdmissao = wMesAnoInicial
                If wDesligamento = Date.MinValue Then wDesligamento = DataAtePkr.Value.Date

                ' Snapping to day 1 puts the admission and dismissal months inside the range
                ' compared with wMesAnoAtual. Example: admission on 20 Jun 2024 becomes 1 Jun
                ' 2024, so June counts. Without this, 1 Jun would come before 20 Jun and June
                ' would be skipped.
                wAdmissao = wAdmissao.AddDays(-wAdmissao.Day + 1)
                wDesligamento = wDesligamento.AddDays(-wDesligamento.Day + 1)

                'Faltou em qlqr mês após a admissão e antes do desligamento
                Dim wCtrAtrasado = 0
                For wContador = 1 To 12

                    wMesAnoAtual =
                        wMesAnoInicial.AddMonths(wContador - 1)

                    ' Must produce the same text as the labels from the renaming loop, because it
                    ' looks up the month columns by name.
                    wMesAno = Format(wMesAnoAtual, "MM/yy")

                    'DÉBITO ZERADO
                    If wMesAnoAtual >= wAdmissao And
                            wMesAnoAtual <= wDesligamento And
                            Fdecimal(DvwDdb.Item(wMesAno, linha).Value) = 0 Then
                        ' faltando counts months inside the employment range whose summed debit is
                        ' zero.
                        DvwDdb.Item("faltando", linha).Value += 1
                    End If

                    'PAGAMENTO EM DIA COM DÉBITO
                    If FInteiro(DvwPgt.Item(wMesAno, linha).Value) = 1 And
                       Fdecimal(DvwDdb.Item(wMesAno, linha).Value) > 0 Then
                        ' Reached only when the month's summed situation is exactly 1 and its
                        ' debit is positive. Because the value is a sum over the month's
                        ' documents, two documents each with situation 1 give 2 and are not
                        ' marked.
                        DvwDdb.Item("prefixo", linha).Style = DvwCellYellow
                        DvwDdb.Item(wMesAno, linha).Style = DvwCellYellow
                        wCtrAtrasado += 1
                    End If

                Next

                DvwDdb.Item("inadimplente", linha).Value = Format(FInteiro(DvwDdb.Item("prefixo", linha).Value), "0000")
                If wCtrAtrasado > 0 Then
                    DvwDdb.Item("inadimplente", linha).Value = "I " & DvwDdb.Item("inadimplente", linha).Value
                    DvwDdb.Item("inadimplente", linha).Style = DvwCellYellow
                End If

            Next

            ' The result reaches the visible grid Dvw only after every row has been scanned.
            FDvwCopy(DvwDdb, Dvw)

        Catch ex As Exception
            ' Any exception in building, loading or scanning ends up here, and the form is still
            ' re-enabled below.
            FErro(ex, Me, "")
        End Try

        ' Runs after normal completion, after Exit Try and after FErro, restoring the form in
        ' every case.
        Enabled = True : Cursor = Cursors.Default

    End Sub

    Private Sub FRMDBTC4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Pairs with FFrmLoadWLS in the load handler.
        FFrmSaveWLS(Me, "")

    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click

        ' Closing raises FormClosing, which runs FFrmSaveWLS.
        Close()

    End Sub

End Class
