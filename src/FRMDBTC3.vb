''' <summary>
''' Finds debtors whose open debits are due by a chosen cutoff, shows their titles and each title's
''' contact history, and records new contacts against those titles. Contract debtors come from
''' TB_FTR with debit type 1, and prefix debtors from TB_FTM with debit type 2. Pesquisar fills
''' DvwDevedores. Choosing a debtor row runs ExibirTitulosDoDevedor, which fills DvwTitulos and the
''' totals. Choosing a title fills DvwOcorrencias, clicking ContatoPnl unlocks editing, and
''' GravarBtn runs wUpdateDbt for each selected title and then reloads the titles. wTipo is set when
''' a debtor is chosen and is reused later as the debit type when history is read and when titles
''' are saved.
''' </summary>
Public Class FRMDBTC3

    ''' <summary>
    ''' The values are used directly as TipoCbx.SelectedIndex, so their order must match the
    ''' DataSource array set in Load.
    ''' </summary>
    Enum ETipo
        Todos
        Contrato
        Prefixo
    End Enum
    ''' <summary>
    ''' The values are TipoCbx-style indexes for CobrarCbx and also index the filter fragment
    ''' arrays: 1 adds "DbtNaoCobrar is NULL" and 2 adds "DbtNaoCobrar=1".
    ''' </summary>
    Enum ECobrar
        Todos
        Cobrar
        NaoCobrar
    End Enum

    ''' <summary>
    ''' Holds the last query text, reused for the debtor list and the history list.
    ''' </summary>
    Private wSelect As String

    Private wUpdate As String

    Private aTipoLista As String() = {"", "Contrato(s):", "Prefixo(s):"}

    ''' <summary>
    ''' wLista keeps the last list typed, so the next InputBox opens pre-filled with it. In the
    ''' templates {0} is a line break. In wSelectCld, {1} is the contract filter and {2} the prefix
    ''' filter; its two halves are joined by union all and sorted by total debt descending. The
    ''' bracketed column aliases are looked up by name in the grids ("T", "CT/Pref", "matrícula",
    ''' "emp", "fatura", "n/cobrar", "vencto", "vr.débito", "prev.pagto"), so renaming one breaks
    ''' those reads. In wSelectOcr the key {0}|{1}|{2} (company|type|document) matches the OcrChave
    ''' written by wUpdateDbt.
    ''' </summary>
    Private wLista As String = "",
        wWhereContrato As String,
        wWherePrefixo As String,
        wSelectCld As String = "select 'C'[T], FtrContrato[CT/Pref], CldNome[nome], count(1)[qt], sum(DbtVrDebito)[vr.débito], CldContato[contato], CldTelefone[telefone], CldEmailFaturamento[e-mail], 0[matrícula] from TB_FTR{0}" &
            "       left join TB_CLD on CldContrato=FtrContrato{0}" &
            "       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" &
            "       where {1}{0}" &
            "       group by FtrContrato, CldNome, CldContato, CldTelefone, CldEmailFaturamento union all{0}" &
            "select 'U'[T], IsNull(MtrPrefixo,MtrExPrefixo)[CT/Pref], MtrNome[nome], count(1)[qt], sum(DbtVrDebito)[vr.débito], '('+ltrim(str(MtrCelDDD))+')'+ltrim(str(MtrCelNumero))[contato],{0}" &
            "       MtrTelefone[telefone], MtrEmail[e-mail], FtmMatricula[matrícula] from TB_FTM{0}" &
            "       left join TB_MTR on MtrMatricula=FtmMatricula{0}" &
            "       left join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=2 and DbtDocumento=FtmNumero{0}" &
            "       where {2}{0}" &
            "       group by FtmMatricula, MtrPrefixo, MtrExprefixo, MtrNome, MtrCelDDD, MtrCelNumero, MtrTelefone, MtrEmail{0}" &
            "       order by [vr.débito] desc",
        wSelectFtr As String = "select FtrEmpresa[emp], FtrFatura[fatura], FtrNf[NF], DbtNaoCobrar[n/cobrar], DbtVencimento[vencto], DbtVrDebito[vr.débito], IsNull(DbtPagamento, DbtVencimento)[prev.pagto] from TB_FTR{0}" &
            "       left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" &
            "       where {1} order by IsNull(DbtPagamento, DbtVencimento), FtrFaturamento{0}",
        wSelectFtm As String = "select FtmEmpresa[emp], FtmNumero[fatura], null[NF], DbtNaoCobrar[n/cobrar], DbtVencimento[vencto], DbtVrDebito[vr.débito], IsNull(DbtPagamento, DbtVencimento)[prev.pagto] from TB_FTM{0}" &
            "       left join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=2 and DbtDocumento=FtmNumero{0}" &
            "       where {1} order by IsNull(DbtPagamento, DbtVencimento), FtmDtHrAlt{0}",
        wSelectOcr As String = "select OcrDataHora[alterado em], OcrUsuario[alterado por], OcrOcorrencia[ocorrência] from TB_OCR where OcrTabela='TB_DBT' and OcrChave='{0}|{1}|{2}' order by OcrDataHora desc"

    ''' <summary>
    ''' {1}..{10} are filled with SQL literals built with a "," separator, which supplies the commas
    ''' the declare list needs. The update only touches a row that still matches company, type,
    ''' document, due date and value with DbtSituacao=1; if none matches, nothing is written and ''
    ''' is still returned. Loss sets situation 7, otherwise it stays 1. A null payment keeps the
    ''' current DbtPagamento. On error the transaction is rolled back and the document number is
    ''' returned for the caller to report.
    ''' </summary>
    Private wUpdateDbt As String = "begin try{0}" &
        "    begin tran{0}" &
        "        declare @Empresa     tinyint={1}{0}" &
        "                @Tipo        tinyint={2}{0}" &
        "                @Documento   int={3}{0}" &
        "                @Vencimento  date={4}{0}" &
        "                @VrDebito    numeric(12,2)={5}{0}" &
        "                @Pagamento   date={6}{0}" &
        "                @NaoCobrar   bit={7}{0}" &
        "                @Prejuizo    bit={8}{0}" &
        "                @Ocorrencia  varchar(max)={9}{0}" &
        "                @AlteradoPor varchar(50)={10}{0}" &
        "                @AlteradoEm  datetime=SysDateTime(),{0}" &
        "                @Situacao    tinyint{0}{0}" &
        "        if @Prejuizo=1 set @Situacao=7 else set @Situacao=1{0}{0}" &
        "        if exists (select 1 from TB_DBT where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtVencimento=@Vencimento and DbtVrDebito=@VrDebito and DbtSituacao=1){0}" &
        "            begin{0}" &
        "                update TB_DBT set DbtNaoCobrar=@NaoCobrar, DbtPagamento=IsNull(@Pagamento, DbtPagamento), DbtSituacao=@Situacao{0}" &
        "                       where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtVencimento=@Vencimento and DbtVrDebito=@VrDebito and DbtSituacao=1{0}{0}" &
        "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}" &
        "                       values ('TB_DBT', ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Documento)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}{0}" &
        "            end{0}" &
        "        commit tran{0}" &
        "        select ''{0}" &
        "end try{0}" &
        "begin catch{0}" &
        "    rollback tran{0}" &
        "    select ltrim(str(@Documento)){0}" &
        "end catch{0}"

    ''' <summary>
    ''' Working fields shared across handlers; wTipo ("C" or other) is set by ExibirTitulosDoDevedor
    ''' and read by DvwTitulos_CurrentCellChanged and GravarBtn_Click.
    ''' </summary>
    Private wTipo As String,
        wContrato As Integer,
        wMatricula As Integer,
        wEmpresa As Integer,
        wFatura As Integer,
        wNaoCobrar As Boolean,
        wVencimento As Date,
        wPrevPagto As Date,
        wPagamento As Date,
        wVrDebito As Decimal,
        wVrVencido As Decimal,
        wVrAvencer As Decimal,
        wVrTotal As Decimal,
        wOcorrencia As String,
        wErros As String,
        wErro As String

    ''' <summary>
    ''' Read once at load, so a permission change takes effect only when the form is reopened.
    ''' </summary>
    Private PodeIndicarParaNaoCobrarTitulos, PodeRegistrarDebitosComoPrejuizo As Boolean

    Private Sub FRMDBTC3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            TipoCbx.DataSource = {"Todos", "1-Contratos", "2-Prefixos"}
            TipoCbx.SelectedIndex = ETipo.Contrato
            CobrarCbx.DataSource = {"Todos", "1-Cobrar", "2-Não cobrar"}
            CobrarCbx.SelectedIndex = ECobrar.Cobrar
            MdiParent = MDIPrincipal
            MinimumSize = Size
            MaximumSize = Size
            Text = Name + " - Inadimplentes"
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            Show()
            FFrmLoadWLS(Me, True, True)
            FTxtGotFocus(PagamentoTxt, $"Prev.pagto,D,N,{0},{120}")
            FTxtGotFocus(OcorrenciaTxt, "Obs do contato,T,0,32767")
            FDvwBotaoDireitoMouse(DvwDevedores)
            FDvwBotaoDireitoMouse(DvwTitulos)
            FDvwBotaoDireitoMouse(DvwOcorrencias)
            ' The default cutoff is yesterday. If FDiaUtil rejects that day, the loop steps back
            ' one day at a time until it accepts one.
            VencimentoPkr.Value = Now.Date.AddDays(-1)
            PodeIndicarParaNaoCobrarTitulos = FBoolean(FPermitido(43))
            PodeRegistrarDebitosComoPrejuizo = FBoolean(FPermitido(42))
            While Not FDiaUtil(VencimentoPkr.Value, aFeriadosFixos)
                VencimentoPkr.Value = VencimentoPkr.Value.AddDays(-1)
            End While
            Inicializar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to filter mode. It runs at load and when SairBtn is pressed while results
    ''' are showing. Tomato on ContatoPnl marks editing as locked; LightGreen marks it unlocked.
    ''' </summary>
    Private Sub Inicializar()
        DvwDevedores.Visible = False
        DvwTitulos.Visible = False
        DvwOcorrencias.Visible = False
        ContatoPnl.BackColor = Color.Tomato
        ContatoPnl.Visible = False
        NaoCobrarChk.Checked = False
        NaoCobrarChk.Enabled = False
        PrejuizoChk.Checked = False
        PrejuizoChk.Enabled = False
        FTxtReadOnly({PagamentoTxt, OcorrenciaTxt}, False, True, True, True, True)
        FTxtReadOnly({TotaisTxt, AlteradoEmPorTxt}, True, True, True, True, True)
        FTxtTextoCor(TotaisTxt, "", SystemColors.Window, True)
        TotaisTxt.Visible = False
        TipoCbx.Enabled = True
        CobrarCbx.Enabled = True
        VencimentoPkr.Enabled = True
        PesquisarBtn.Enabled = True
        AcceptButton = PesquisarBtn
        PesquisarBtn.Focus()
    End Sub

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub

    Private Sub Pesquisar()
        Try
            If {ETipo.Contrato, ETipo.Prefixo}.Contains(CType(TipoCbx.SelectedIndex, ETipo)) Then
                ' Repeats the prompt until the input is blank, which means no restriction, or
                ' passes FListaDeInteirosValida.
                Do
                    wLista = FTrim(InputBox(aTipoLista(TipoCbx.SelectedIndex), wpProjeto, wLista), 0)
                    If wLista = "" Then
                        Exit Do
                    ElseIf FListaDeInteirosValida(wLista, 6, True) Then
                        Exit Do
                    End If
                Loop
            End If
            DvwTitulos.Visible = False
            DvwOcorrencias.Visible = False
            wWhereContrato = $"FtrPrevia is null and DbtVrDebito>0 and DbtTipo={If({ETipo.Todos, ETipo.Contrato}.Contains(CType(TipoCbx.SelectedIndex, ETipo)), 1, 0)} and DbtSituacao=1 and IsNull(DbtPagamento, DbtVencimento)<={FSqlData(VencimentoPkr.Value, "")}{({"", " and DbtNaoCobrar is NULL", " and DbtNaoCobrar=1"})(CobrarCbx.SelectedIndex)}{If(TipoCbx.SelectedIndex = ETipo.Contrato And wLista <> "", $" and FtrContrato in ({wLista})", "")}"
            wWherePrefixo = $"DbtVrDebito>0 and DbtTipo={If({ETipo.Todos, ETipo.Prefixo}.Contains(CType(TipoCbx.SelectedIndex, ETipo)), 2, 0)} and DbtSituacao=1 and IsNull(DbtPagamento, DbtVencimento)<={FSqlData(VencimentoPkr.Value, "")}{({"", " and DbtNaoCobrar is NULL", " and DbtNaoCobrar=1"})(CobrarCbx.SelectedIndex)}{If(TipoCbx.SelectedIndex = ETipo.Prefixo And wLista <> "", $" and MtrPrefixo in ({wLista})", "")}"
            wSelect = String.Format(wSelectCld, vbCrLf, wWhereContrato, wWherePrefixo)
            ' On success the filters stay locked until SairBtn calls Inicializar. AcceptButton is
            ' cleared so Enter no longer reruns the search.
            If FDvwFill(DvwDevedores, JalviRenSql.Connection, wSelect, "Nenhum título encontrado", True, False, True, "") Then
                ContatoPnl.BackColor = Color.Tomato
                ContatoPnl.Visible = True
                TipoCbx.Enabled = False
                VencimentoPkr.Enabled = False
                CobrarCbx.Enabled = False
                PesquisarBtn.Enabled = False
                FDvwStyle(DvwDevedores, "T|FD║000|T║200|I|V|T|T|T|I")
                AcceptButton = Nothing
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwDevedores_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwDevedores.CurrentCellChanged
        ExibirTitulosDoDevedor()
    End Sub

    ''' <summary>
    ''' The debtor row's "T" column picks the source: "C" filters titles by contract, anything else
    ''' by the "matrícula" column. These title queries do not reapply the cutoff date, so later-due
    ''' titles also appear, which is why the totals split overdue from not yet due.
    ''' </summary>
    Private Sub ExibirTitulosDoDevedor()
        Dim wCurrentCell As DataGridViewCell
        Try
            DvwOcorrencias.Visible = False
            ContatoPnl.BackColor = Color.Tomato
            ContatoPnl.Visible = False
            wCurrentCell = DvwDevedores.CurrentCell
            If wCurrentCell IsNot Nothing Then
                If wCurrentCell.RowIndex >= 0 Then
                    wTipo = FTexto(DvwDevedores("T", wCurrentCell.RowIndex).Value, 0)
                    If wTipo = "C" Then
                        wContrato = FInteiro(DvwDevedores("CT/Pref", wCurrentCell.RowIndex).Value)
                        wWhereContrato = $"FtrContrato={wContrato} and FtrPrevia is null and DbtSituacao=1{({"", " and DbtNaoCobrar is NULL", " and DbtNaoCobrar=1"})(CobrarCbx.SelectedIndex)}"
                        FDvwFill(DvwTitulos, JalviRenSql.Connection, String.Format(wSelectFtr, vbCrLf, wWhereContrato), "", True, False, True, "")
                    Else
                        wMatricula = FInteiro(DvwDevedores("matrícula", wCurrentCell.RowIndex).Value)
                        wWherePrefixo = $"FtmMatricula={wMatricula} and DbtSituacao=1{({"", " and DbtNaoCobrar is NULL", " and DbtNaoCobrar=1"})(CobrarCbx.SelectedIndex)}"
                        FDvwFill(DvwTitulos, JalviRenSql.Connection, String.Format(wSelectFtm, vbCrLf, wWherePrefixo), "", True, False, True, "")
                        ContatoPnl.BackColor = Color.Tomato
                        ' For prefix debtors the panel shows as soon as there are titles; for
                        ' contracts it waits until a title row is selected.
                        ContatoPnl.Visible = DvwTitulos.RowCount > 0
                    End If
                    wVrVencido = 0
                    wVrAvencer = 0
                    wVrTotal = 0
                    If DvwTitulos.RowCount > 0 Then
                        FDvwStyle(DvwTitulos, "I|I║65|I|B|D|V|D")
                        For I As Integer = 0 To DvwTitulos.RowCount - 1
                            wVencimento = FData(DvwTitulos("vencto", I).Value, False)
                            wVrDebito = FDecimal(DvwTitulos("vr.débito", I).Value)
                            ' Overdue means due on or before today, not the chosen cutoff.
                            ' Example: 100 due yesterday and 50 due next week give Vencido 100 + A
                            ' Vencer 50 = Total 150.
                            wVrVencido += If(wVencimento <= Now.Date, wVrDebito, 0)
                            wVrAvencer += If(wVencimento <= Now.Date, 0, wVrDebito)
                            wVrTotal += wVrDebito
                        Next
                    End If
                    FTxtTextoCor(TotaisTxt, $"Vencido {FDecimalMask(wVrVencido, False, True, 0)} + A Vencer {FDecimalMask(wVrAvencer, False, True, 0)} = Total {FDecimalMask(wVrTotal, False, True, 0)}", Color.Yellow, True)
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the title's no-charge flag, clears the loss box and the payment field, and fetches the
    ''' title's history using company, type (1 for "C", else 2) and document.
    ''' </summary>
    Private Sub DvwTitulos_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwTitulos.CurrentCellChanged
        Try
            Dim wCurrentCell As DataGridViewCell = DvwTitulos.CurrentCell
            If wCurrentCell IsNot Nothing Then
                If wCurrentCell.RowIndex >= 0 Then
                    ContatoPnl.BackColor = Color.Tomato
                    ContatoPnl.Visible = True
                    NaoCobrarChk.Checked = FBoolean(DvwTitulos("n/cobrar", wCurrentCell.RowIndex).Value)
                    PrejuizoChk.Checked = False
                    PagamentoTxt.Text = ""
                    wSelect = String.Format(wSelectOcr, FInteiro(DvwTitulos("emp", wCurrentCell.RowIndex).Value),
                        If(wTipo = "C", 1, 2), FInteiro(DvwTitulos("fatura", wCurrentCell.RowIndex).Value))
                    ' With no history rows, the note and changed-by fields are cleared so text
                    ' from another title does not linger.
                    If Not FDvwFill(DvwOcorrencias, JalviRenSql.Connection, wSelect, "", True, False, True, "") Then
                        OcorrenciaTxt.Text = ""
                        AlteradoEmPorTxt.Text = ""
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub


    ''' <summary>
    ''' Showing a past entry relocks the checkboxes, makes the payment and note fields read-only and
    ''' disables GravarBtn. A displayed history note therefore cannot be saved until ContatoPnl is
    ''' clicked again.
    ''' </summary>
    Private Sub DvwOcorrencias_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwOcorrencias.CurrentCellChanged
        Try
            Dim wCurrentCell As DataGridViewCell = DvwOcorrencias.CurrentCell
            If wCurrentCell IsNot Nothing Then
                If wCurrentCell.RowIndex >= 0 Then
                    OcorrenciaTxt.Text = FTexto(DvwOcorrencias("ocorrência", wCurrentCell.RowIndex).Value, 0)
                    AlteradoEmPorTxt.Text = $"alterado em {Format(DvwOcorrencias("alterado em", wCurrentCell.RowIndex).Value, "dd/MM/yyyy HH:mm")} por {FTexto(DvwOcorrencias("alterado por", wCurrentCell.RowIndex).Value, 0)}"
                    NaoCobrarChk.Enabled = False
                    PrejuizoChk.Enabled = False
                    FTxtReadOnly({PagamentoTxt, OcorrenciaTxt}, True, False, True, True, True)
                    GravarBtn.Enabled = False
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub OcorrenciaTxt_GotFocus(sender As Object, e As EventArgs) Handles OcorrenciaTxt.GotFocus
        OcorrenciaTxt.SelectAll()
    End Sub

    ''' <summary>
    ''' Unlocks editing. Each checkbox is enabled only if the user has the matching permission.
    ''' </summary>
    Private Sub ContatoPnl_Click(sender As Object, e As EventArgs) Handles ContatoPnl.Click
        Try
            ContatoPnl.BackColor = Color.LightGreen
            NaoCobrarChk.Enabled = PodeIndicarParaNaoCobrarTitulos
            PrejuizoChk.Enabled = PodeRegistrarDebitosComoPrejuizo
            FTxtReadOnly({PagamentoTxt, OcorrenciaTxt}, False, True, True, True, True)
            GravarBtn.Enabled = True
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks run before anything is written. With one title, the payment date is validated against
    ''' that title's current forecast. With several titles and a date typed, the user must confirm
    ''' that the one date applies to all of them. A blank date leaves each title's forecast as it
    ''' is.
    ''' </summary>
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            If Not FTxtCorretos({OcorrenciaTxt}, True) Then
                Exit Sub
            ElseIf DvwTitulos.SelectedRows.Count = 0 Then
                FMsg("Selecione um ou mais títulos", MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf DvwTitulos.SelectedRows.Count = 1 AndAlso Not (FDataValida(PagamentoTxt, 0, 120, True, FData(DvwTitulos("prev.pagto", DvwTitulos.SelectedRows(0).Index).Value, False))) Then
                Exit Sub
            ElseIf DvwTitulos.SelectedRows.Count > 1 And PagamentoTxt.Text <> "" Then
                If Not FDataValida(PagamentoTxt, 0, 120, True, Nothing) Then
                    Exit Sub
                ElseIf FYesNo($"A previsão de pagamentos de TODOS os títulos indicados é {PagamentoTxt.Text}?", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    FMsg("Você pode deixar a previsão de pagamento em branco para não alterar as atuais", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            Cursor = Cursors.WaitCursor
            Enabled = False
            wErros = ""
            ' Each selected title is saved in its own batch and transaction, so a failure on one
            ' does not stop or undo the others.
            For Each wDvwTitulosRow As DataGridViewRow In DvwTitulos.SelectedRows
                wEmpresa = FInteiro(DvwTitulos("emp", wDvwTitulosRow.Index).Value)
                wFatura = FInteiro(DvwTitulos("fatura", wDvwTitulosRow.Index).Value)
                wNaoCobrar = FBoolean(DvwTitulos("n/cobrar", wDvwTitulosRow.Index).Value)
                ' Without the right the box only shows the current row's flag, so each title keeps its own.
                Dim wNaoCobrarNovo As Boolean = If(PodeIndicarParaNaoCobrarTitulos, NaoCobrarChk.Checked, wNaoCobrar)
                wVencimento = FData(DvwTitulos("vencto", wDvwTitulosRow.Index).Value, False)
                wVrDebito = FDecimal(DvwTitulos("vr.débito", wDvwTitulosRow.Index).Value)
                wPrevPagto = FData(DvwTitulos("prev.pagto", wDvwTitulosRow.Index).Value, False)
                ' A blank date falls back to the grid's forecast, which is the due date when
                ' DbtPagamento was null. That date is then sent as @Pagamento.
                wPagamento = If(PagamentoTxt.Text = "", wPrevPagto, FData(PagamentoTxt.Text, False))
                wOcorrencia = If(OcorrenciaTxt.Text = "", "", OcorrenciaTxt.Text + "{0}")
                ' The automatic note lines are added only when the flag actually changes between
                ' the grid value and the new value.
                If wNaoCobrar = False And wNaoCobrarNovo Then
                    wOcorrencia += "Título marcado como NÃO COBRAR{0}"
                ElseIf wNaoCobrar And wNaoCobrarNovo = False Then
                    wOcorrencia += "Título marcado como COBRAR{0}"
                End If
                If PrejuizoChk.Checked Then
                    wOcorrencia += "Título marcado como PREJUÍZO{0}"
                End If
                ' Example: forecast 10/03/2024 with 15/03/2024 typed adds "Alterada previsão de
                ' pagamento de 10/03/2024 para 15/03/2024".
                If wPrevPagto <> wPagamento Then
                    wOcorrencia += $"Alterada previsão de pagamento de {Format(wPrevPagto, "dd/MM/yyyy")} para {Format(wPagamento, "dd/MM/yyyy")}"
                End If
                wUpdate = String.Format(wUpdateDbt, vbCrLf,
                    FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(If(wTipo = "C", 1, 2), ",", True), FSqlNumeric(wFatura, ",", True), FSqlData(wVencimento, ","),
                    FSqlNumeric(wVrDebito, ",", True), FSqlData(wPagamento, ","), FSqlBoolean(wNaoCobrarNovo, ","), FSqlBoolean(PrejuizoChk.Checked, ","), FSqlStr(wOcorrencia, False, ","), FSqlStr(wpLogin, True, ","))
                ' The batch returns '' on success or the document number on failure. Failures are
                ' joined with ", ", for example "123, 456".
                wErro = FSqlExecuteScalar(wUpdate, JalviRenSql.Connection)
                wErros += If(wErro = "", "",
                    If(wErros = "", "", ", ") + wErro)
            Next
            If wErros <> "" Then
                FMsg($"Não foi possível alterar o(s) título(s): {wErros}", MessageBoxIcon.Exclamation)
            End If
            ' Reloading the titles shows the new flags and hides and relocks the contact panel
            ' again.
            ExibirTitulosDoDevedor()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' These lines sit after the Try block, so the cursor and the form are restored even when
        ' an exception was caught.
        Cursor = Cursors.Default
        Enabled = True
    End Sub

    ''' <summary>
    ''' Stores the window layout that FFrmLoadWLS restores in Load.
    ''' </summary>
    Private Sub FRMDBTC3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

    ''' <summary>
    ''' Acts as "back" while results are showing and closes the form only from filter mode. Because
    ''' it is the CancelButton, Esc does the same.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If DvwDevedores.Visible Then
            Inicializar()
        Else
            Close()
        End If
    End Sub

End Class
