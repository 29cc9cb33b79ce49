''' <summary>
''' Shows deposits of depositor type 2, filtered by a due-date range, across three linked grids.
''' Pesquisar fills the per-provider summary grid and the grid of entries totalled by history code.
''' Clicking a row header drills down: a summary row loads that provider's entries and deposits, a
''' deposit row loads its entries, and an entry row loads the deposits that carry that history code.
''' The date filter wWhere, the chosen provider wPrestador and the entries grid's Tag link these
''' steps, so every drill-down depends on Pesquisar having run first.
''' </summary>
Public Class FRMLDPP3
  ''' <summary>
  ''' Query template where {0} receives vbCrLf and {1} the date condition, appended to the WHERE
  ''' clause. Boleto and Wappa counts and values are summed with nulls treated as zero, so a deposit
  ''' missing one source still counts the other.
  ''' </summary>
  Dim wSelectResumo As String = "declare @eConveniadas tinyint=2{0}" &
                          "select  DptMatricula[prest], CldNomeFantasia[cooperativa], count(1)[qt], sum(isnull(DptQtBoletos,0)+isnull(DptQtWappa,0))[qt.corridas],{0}" &
                          "        sum(isnull(DptVrBoletos,0)+isnull(DptVrWappa,0))[vr.corridas], sum(DptVrDeposito)[vr.líquido] from TB_DPT{0}" &
                          "        left join TB_CLD on CldContrato=DptMatricula{0}" &
                          "        where DptTpDepositante=@eConveniadas{1}{0}" &
                          "        group by DptMatricula, CldNomeFantasia{0}" &
                          "        order by DptMatricula"
  ''' <summary>
  ''' {1} is the provider number and {2} the date condition. The template has no comma after {1}, so
  ''' the inserted value must end with one for the two-variable declare to parse; callers pass ","
  ''' to FSqlNumeric for this.
  ''' </summary>
  Dim wSelectDepositos As String = "declare @Prestador    int={1}{0}" &
                          "        @eConveniadas tinyint=2{0}" &
                          "select  DptMatricula[prestador], cldNomeFantasia[cooperativa], DptDeposito[RD], DptSituacao[sit], DptDtvencimento[vencimento], DptDtPagamento[pagamento],{0}" &
                          "        isnull(DptQtBoletos,0)+isnull(DptQtWappa,0)[qt.corridas], isnull(DptVrBoletos,0)+isnull(DptVrWappa,0)[vr.corridas], DptVrDeposito[vr.líquido] from TB_DPT{0}" &
                          "        left join TB_CLD on CldContrato=DptMatricula{0}" &
                          "        where DptTpDepositante=@eConveniadas and DptMatricula=@Prestador{2}{0}" &
                          "        order by DptDeposito"
  ''' <summary>
  ''' Entries are joined to their deposits so the same DptDtVencimento condition built for the
  ''' summary can be appended as {1}.
  ''' </summary>
  Dim wSelectLancamentosResumo As String = "declare @eConveniadas tinyint=2{0}" &
                          "select  LdpHistorico[hist], HtrNome[descrição], count(1)[lançtos], sum(LdpValor)[total] from TB_LDP{0}" &
                          "        left join TB_DPT on DptDeposito=LdpDeposito{0}" &
                          "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
                          "        where DptTpDepositante=@eConveniadas{1}{0}" &
                          "        group by LdpHistorico, HtrNome{0}" &
                          "        order by LdpHistorico"
  ''' <summary>
  ''' Same grouping as the entries summary, narrowed to one provider; the trailing comma after {1}
  ''' is supplied by the caller, as in the deposits template.
  ''' </summary>
  Dim wSelectLancamentosPrestador As String = "declare @Prestador    int={1}{0}" &
                          "        @eConveniadas tinyint=2{0}" &
                          "select  LdpHistorico[hist], HtrNome[descrição], count(1)[lançtos], sum(LdpValor)[total] from TB_LDP{0}" &
                          "        left join TB_DPT on DptDeposito=LdpDeposito{0}" &
                          "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
                          "        where DptTpDepositante=@eConveniadas and DptMatricula=@Prestador{2}{0}" &
                          "        group by LdpHistorico, HtrNome{0}" &
                          "        order by LdpHistorico"
  ''' <summary>
  ''' Lists one deposit's entries with no date filter. It has a single declaration, so the caller
  ''' passes an empty suffix to FSqlNumeric.
  ''' </summary>
  Dim wSelectLancamentosDeposito As String = "declare @Deposito int={1}{0}" &
                          "select  LdpHistorico[hist], HtrNome[descrição], LdpValor[valor] from TB_LDP{0}" &
                          "        left join TB_HTR on HtrHistorico=LdpHistorico{0}" &
                          "        where LdpDeposito=@Deposito{0}" &
                          "        order by LdpHistorico"
  ''' <summary>
  ''' A provider of 0 or null matches every row through the IN (0, DptMatricula) test. For example,
  ''' after Pesquisar resets wPrestador to 0, the query returns deposits of all providers with the
  ''' chosen history code.
  ''' </summary>
  Dim wSelectDepositosHistorico As String = "declare @Prestador    int={1}{0}" &
                "        @Historico    smallint={2}{0}" &
                "        @eConveniadas tinyint=2{0}" &
                "select  DptMatricula[prestador], cldNomeFantasia[cooperativa], DptDeposito[RD], DptSituacao[sit], DptDtvencimento[vencimento], DptDtPagamento[pagamento],{0}" &
                "        isnull(DptQtBoletos,0)+isnull(DptQtWappa,0)[qt.corridas], isnull(DptVrBoletos,0)+isnull(DptVrWappa,0)[vr.corridas], DptVrDeposito[vr.líquido] from TB_LDP{0}" &
                "        left join TB_DPT on DptDeposito=LdpDeposito{0}" &
                "        left join TB_CLD on CldContrato=DptMatricula{0}" &
                "        where LdpHistorico=@Historico and DptTpDepositante=@eConveniadas and isnull(@Prestador,0) in (0, DptMatricula){3}{0}" &
                "        order by DptDeposito"
  Dim wUpdateDpt As String = "begin try{0}" &
                          "{0}" &
                          "{0}" &
                          "{0}" &
                          "{0}" &
                          "begin catch{0}" &
                          "  rollback tran{0}" &
                          "  select 'Não foi possível realizar a operação'[status]{0}" &
                          "end catch{0}"

  ''' <summary>
  ''' wWhere is built only in Pesquisar and reused by the drill-downs, so they keep the last
  ''' searched date range even if the pickers change afterwards.
  ''' </summary>
  Dim wSelect, wWhere As String
  ''' <summary>
  ''' wPrestador is reset to 0 by Pesquisar and set by a summary-row click; ExibeDepositosHistorico
  ''' reads it to decide between one provider and all providers.
  ''' </summary>
  Dim wPrestador, wDeposito As Integer, wHistorico As Int16
  ''' <summary>
  ''' These labels are passed to FDvwFill for the entries grid and compared with its Tag in
  ''' ExibeDepositosHistorico.
  ''' </summary>
  Dim cLancamentosResumo As String = "Lançamentos/Resumo", cLancamentosPrestador As String = "Lançamentos/Prestador", cLancamentosDeposito As String = "Lançamentos/Depósito"

  Private Sub FRMLDPP3_Load(sender As Object, e As EventArgs) Handles Me.Load
    FDvwBotaoDireitoMouse(DvwResumo)
    FDvwBotaoDireitoMouse(DvwLancamentos)
    FDvwBotaoDireitoMouse(DvwDepositos)
    Me.Text = Me.Name & " - pagamentos à conveniadas"
    Me.MdiParent = My.Forms.MDIPrincipal
    ' The designer size becomes the minimum, so the form cannot be shrunk below its layout.
    Me.MinimumSize = Me.Size
    Me.AcceptButton = PesquisarBtn
    Me.CancelButton = SairBtn
    FFrmLoadWLS(Me, True, True)
    ' Runs a search at once, so the grids are filled with the default date range when the form
    ' opens.
    Pesquisar()
  End Sub

  Private Sub VencimentoDeLbl_Click(sender As Object, e As EventArgs) Handles VencimentoDeLbl.Click
    ' Before toggling the picker's visibility, its value is reset from the opposite picker's
    ' current value.
    VencimentoDePkr.Value = FPkrDataDe(VencimentoAtePkr.Value)
    VencimentoDePkr.Visible = Not VencimentoDePkr.Visible
  End Sub
  Private Sub VencimentoAteLbl_Click(sender As Object, e As EventArgs) Handles VencimentoAteLbl.Click
    VencimentoAtePkr.Value = FPkrDataAte(VencimentoDePkr.Value)
    VencimentoAtePkr.Visible = Not VencimentoAtePkr.Visible
  End Sub

  Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
    Try
      Pesquisar()
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  Private Sub Pesquisar()
    Try
      ' Clears the provider so that a history drill-down covers every provider until a summary row
      ' is clicked.
      wPrestador = 0
      ' The detail grids are hidden so results from an earlier drill-down are not shown next to
      ' the new summary.
      DvwDepositos.Visible = False
      DvwLancamentos.Visible = False
      wWhere = FPkrPeriodo("DptDtVencimento", VencimentoDePkr, VencimentoAtePkr, True, False)
      wSelect = String.Format(wSelectResumo, vbCrLf, wWhere)
      ' The entries summary is loaded only when FDvwFill reports success for the provider summary.
      If FDvwFill(DvwResumo, wSelect, "I|T|I|I|V|V", "Nenhum depósito encontrado", "", True) Then
        wSelect = String.Format(wSelectLancamentosResumo, vbCrLf, wWhere)
        FDvwFill(DvwLancamentos, wSelect, "I|T|I|V║70", "", cLancamentosResumo, True)
        ' With a single provider there is nothing to choose, so that provider's deposits are
        ' loaded directly from row 0.
        If DvwResumo.RowCount = 1 Then ExibeDepositosPrestador(0)
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub

  Private Sub DvwResumo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellClick
    ' A negative column index means the row header was clicked. A column-header click gives row
    ' -1, which both methods reject.
    If e.ColumnIndex < 0 Then ExibeLancamentosPrestador(e.RowIndex)
    If e.ColumnIndex < 0 Then ExibeDepositosPrestador(e.RowIndex)
  End Sub
  Private Sub ExibeLancamentosPrestador(wRowIndex As Integer)
    Try
      If wRowIndex < 0 Then Exit Sub
      ' Storing the provider here also scopes any later history drill-down to this provider.
      wPrestador = CInt(FInteiro(DvwResumo("prest", wRowIndex).Value))
      wSelect = String.Format(wSelectLancamentosPrestador, vbCrLf, FSqlNumeric(wPrestador, ",", True), wWhere)
      FDvwFill(DvwLancamentos, wSelect, "I|T|I|V║70", "", cLancamentosPrestador, True)
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  Private Sub ExibeDepositosPrestador(wRowIndex As Integer)
    Try
      If wRowIndex < 0 Then Exit Sub
      ' Also sets wPrestador, so clicking a summary row restricts both the deposits and later
      ' history lookups.
      wPrestador = CInt(FInteiro(DvwResumo("prest", wRowIndex).Value))
      wSelect = String.Format(wSelectDepositos, vbCrLf, FSqlNumeric(wPrestador, ",", True), wWhere)
      FDvwFill(DvwDepositos, wSelect, "I|T|I|I|D|D|I|V|V", "", "", True)
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub

  Private Sub DvwDepositos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDepositos.CellClick
    If e.ColumnIndex < 0 Then ExibeLancamentosDeposito(e.RowIndex)
  End Sub
  Private Sub ExibeLancamentosDeposito(wRowIndex As Integer)
    Try
      If wRowIndex < 0 Then Exit Sub
      ' The deposit number is read from the "RD" column of the deposits grid.
      wDeposito = CInt(FInteiro(DvwDepositos("RD", wRowIndex).Value))
      wSelect = String.Format(wSelectLancamentosDeposito, vbCrLf, FSqlNumeric(wDeposito, "", True))
      FDvwFill(DvwLancamentos, wSelect, "I|T|V║70", "", cLancamentosDeposito, True)
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub
  Private Sub DvwLancamentos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwLancamentos.CellClick
    If e.ColumnIndex < 0 Then ExibeDepositosHistorico(e.RowIndex)
  End Sub
  Private Sub ExibeDepositosHistorico(wRowIndex As Integer)
    Try
      ' History drill-down applies only when the entries grid shows totals by history (summary or
      ' provider). A single deposit's entry list is excluded even though it also has a "hist"
      ' column.
      If wRowIndex >= 0 And {cLancamentosResumo, cLancamentosPrestador}.Contains(DvwLancamentos.Tag.ToString) Then
        ' Converted to Int16 to match the smallint @Historico variable in the template.
        wHistorico = CShort(FInteiro(DvwLancamentos("hist", wRowIndex).Value))
        ' Both numeric values end with ",", because @Prestador and @Historico are each followed by
        ' another declaration.
        wSelect = String.Format(wSelectDepositosHistorico, vbCrLf, FSqlNumeric(wPrestador, ",", True),
                                FSqlNumeric(wHistorico, ",", True), wWhere)
        FDvwFill(DvwDepositos, wSelect, "I|T|I|I|D|D|I|V|V", "", "", True)
      End If
    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
  End Sub

  Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click

  End Sub

  Private Sub FRMLDPP3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Runs on every close, including the one triggered by SairBtn.
    FFrmSaveWLS(Me, "")
  End Sub
  Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
    Me.Close()
  End Sub
End Class
