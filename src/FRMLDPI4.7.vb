' AlterarColuna applies one edit to one row of the DvwLancamentos grid. With no column given, it
' performs a menu action: including the entry in a closing (fechamento), removing it from one, or
' deleting it. With a column given, it toggles the administrative-exclusion flag, changes the
' date, value or description, or hands off to the cadastro or classification edit. Each database
' change is a T-SQL batch template filled by String.Format and run with FSqlExecuteScalar; the
' batch returns one status string, and the grid cell is updated locally only when FSemErrosAlertas
' accepts that status. The method shares form state with the rest of the class: lEmpresa, the
' Pode* permission flags, wStatus, wGrupoIdContabil, sGrupoIdContabil, wGRP and aGrupos.
Partial Public Class FRMLDPI4
  Inherits Form

  ''' <summary>
  ''' wRowLancamentos is the grid row index. When wColuna is empty, wAcao selects the menu action;
  ''' otherwise wColuna names the edited column. Most refusals show a message or simply leave the
  ''' method without touching the database.
  ''' </summary>
  Private Sub AlterarColuna(wRowLancamentos As Int32,
                            wColuna As String,
                            Optional wAcao As String = "")

    ' The sort column's name is captured once so that later checks can refuse actions that depend
    ' on, or would disturb, the grid's current ordering.
    Dim wGridSortedColumn = DvwLancamentos.SortedColumn
    Dim wGridColuneOrderColumn As String = ""
    Dim wGridCurrentCell = DvwGrupos.CurrentCell

    ' Element 0 is the template and element 1 receives the formatted batch. The placeholders are
    ' {0} line break, {1} entry, {2} flag as the grid showed it, {3} new flag, {4} login. The
    ' update only happens while the stored flag still equals {2}; otherwise the status explains
    ' that the entry changed, so a stale grid cannot overwrite a newer edit.
    Dim aLancamentosAdm() As String = {"begin try{0}  begin tran{0}    declare @Lancamento      int={1}{0}            @ExclusaoAdmDe   bit={2}{0}            @ExclusaoAdmPara bit={3}{0}            @AlteradoPor     varchar(50)={4}{0}            @AlteradoEm      datetime=SysDateTime(),{0}            @Ocorrencia      varchar(max),{0}            @ExisteLDP       char(1)='N',{0}            @Status          varchar(max)=''{0}    select  @ExisteLdp='S' from TB_LDP where LdpLancamento=@Lancamento and isnull(LdpExclusaoAdm, 0)=isnull(@ExclusaoAdmDe, 0){0}{0}    if @ExisteLdp='S'{0}       begin{0}         update TB_LDP set LdpExclusaoAdm=@ExclusaoAdmPara where LdpLancamento=@Lancamento and isnull(LdpExclusaoAdm, 0)=isnull(@ExclusaoAdmDe, 0){0}         set @Ocorrencia='Exclusão ADM alterada de ""'+case when isnull(@ExclusaoAdmDe, 0)=0 then '' else 'E' end+'"" para ""'+case when isnull(@ExclusaoAdmPara, 0)=0 then '' else 'E' end+'""'{0}         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}                values ('TB_LDP', ltrim(str(@Lancamento,9,0)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}       end{0}    else{0}       set @Status='Alteração não realizada. Lançamento alterado ou excluído.'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível gravar a alteração'{0}end catch", "---"}
    ' The date batch matches on the old date and also requires situation 7, no remessa and no PIX
    ' type. It sets the payment date and the paid-by/paid-at fields along with LdpData, and logs
    ' the change in TB_OCR with dates in style 103 (dd/mm/yyyy).
    Dim aLancamentosData() As String = {"begin try{0}  begin tran{0}    declare @Lancamento  int={1}{0}            @DataDe      date={2}{0}            @DataPara    date={3}{0}            @AlteradoPor varchar(50)={4}{0}            @AlteradoEm  datetime=SysDateTime(),{0}            @Ocorrencia  varchar(max),{0}            @ExisteLDP   char(1)='N',{0}            @Status      varchar(max)=''{0}    select  @ExisteLdp='S' from TB_LDP where LdpLancamento=@Lancamento and LdpSituacao=7 and LdpData=@DataDe and LdpRemessa is null and LdpTipoPix is null{0}{0}    if @ExisteLdp='S'{0}       begin{0}         update TB_LDP set LdpData=@DataPara, LdpPagamento=@DataPara, LdpPagoPor=@AlteradoPor, LdpPagoEm=@AlteradoEm{0}                where LdpLancamento=@Lancamento and LdpSituacao=7 and LdpData=@DataDe and LdpRemessa is null and LdpTipoPix is null{0}         set @Ocorrencia='Data alterada de ""'+convert(varchar(10), @DataDe, 103)+'"" para ""'+convert(varchar(10), @DataPara, 103)+'""'{0}         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}                values ('TB_LDP', ltrim(str(@Lancamento,9,0)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}       end{0}    else{0}       set @Status='Alteração não realizada. Lançamento alterado ou excluído.'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível gravar a alteração'{0}end catch", "---"}
    ' This batch follows the same pattern as the date batch but matches on the old value, with
    ' null treated as 0. Values are numeric(12,2), so the amounts formatted into {2} and {3} must
    ' fit that type.
    Dim aLancamentosValor() As String = {"begin try{0}  begin tran{0}    declare @Lancamento  int={1}{0}            @ValorDe     numeric(12,2)={2}{0}            @ValorPara   numeric(12,2)={3}{0}            @AlteradoPor varchar(50)={4}{0}            @AlteradoEm  datetime=SysDateTime(),{0}            @Ocorrencia  varchar(max),{0}            @ExisteLDP   char(1)='N',{0}            @Status      varchar(max)=''{0}    select  @ExisteLdp='S' from TB_LDP where LdpLancamento=@Lancamento and LdpSituacao=7 and isnull(LdpValor,0)=isnull(@ValorDe,0) and LdpRemessa is null and LdpTipoPix is null{0}{0}    if @ExisteLdp='S'{0}       begin{0}         update TB_LDP set LdpValor=@ValorPara, LdpPagoPor=@AlteradoPor, LdpPagoEm=@AlteradoEm{0}                where LdpLancamento=@Lancamento and LdpSituacao=7 and isnull(LdpValor,0)=isnull(@ValorDe,0) and LdpRemessa is null and LdpTipoPix is null{0}         set @Ocorrencia='Valor alterado de ""'+isnull(ltrim(str(@ValorDe,12,2)),'')+'"" para ""'+isnull(ltrim(str(@ValorPara,12,2)),'')+'""'{0}         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}                values ('TB_LDP', ltrim(str(@Lancamento,9,0)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}       end{0}    else{0}       set @Status='Alteração não realizada. Lançamento alterado ou excluído.'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível gravar a alteração'{0}end catch", "---"}
    ' Null and empty descriptions count as equal in the match. The varchar(100) parameters are why
    ' the prompt below limits the text to 100 characters.
    Dim aLancamentosDescricao() As String = {"begin try{0}  begin tran{0}    declare @Lancamento    int={1}{0}            @DescricaoDe   varchar(100)={2}{0}            @DescricaoPara varchar(100)={3}{0}            @AlteradoPor   varchar(50)={4}{0}            @AlteradoEm    datetime=SysDateTime(),{0}            @Ocorrencia    varchar(max),{0}            @ExisteLDP     char(1)='N',{0}            @Status        varchar(max)=''{0}    select  @ExisteLdp='S' from TB_LDP where LdpLancamento=@Lancamento and isnull(LdpDescricao,'')=isnull(@DescricaoDe,''){0}{0}    if @ExisteLdp='S'{0}       begin{0}         update TB_LDP set LdpDescricao=@DescricaoPara where LdpLancamento=@Lancamento and isnull(LdpDescricao,'')=isnull(@DescricaoDe,''){0}         set @Ocorrencia='Descrição alterada de ""'+isnull(@DescricaoDe,'')+'"" para ""'+isnull(@DescricaoPara,'')+'""'{0}         insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia){0}                values ('TB_LDP', ltrim(str(@Lancamento,9,0)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}       end{0}    else{0}       set @Status='Alteração não realizada. Lançamento alterado ou excluído.'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível gravar a alteração'{0}end catch", "---"}
    ' Placeholders are {1} action char, {2} company, {3} date, {4} value, {5} entry, {6} target
    ' closing, {7} login. The deadline defaults to 60 days unless a DIVERSOS row in TB_OCR
    ' overrides it. Every failed rule appends to @Status, and the update runs only if none failed.
    ' For example, removing an entry from closing 11 when the company's last is 12 is refused.
    Dim aLancamentosFech() As String = {"begin try{0}  begin tran{0}    declare @Acao            char(1)={1}{0}            @Empresa         int={2}{0}            @Data            date={3}{0}            @Valor           numeric(12,2)={4}{0}            @Lancamento      int={5}{0}            @NovoFechamento  int={6}{0}            @ExisteLCT       char(1)='N',{0}            @Historico       smallint,{0}            @Descricao       varchar(100),{0}            @CtaConta        int,{0}            @Cadastro        int,{0}            @GrupoIdContabil int,{0}            @TipoPix         int,{0}            @Remessa         int,{0}            @Situacao        int,{0}            @NrFechamento    int,{0}            @UltFechamento   int,{0}            @PagoPor         varchar(50),{0}            @PrazoExclusao   int=60,{0}            @Ocorrencia      varchar(max)='',{0}            @Status          varchar(max)='',{0}            @AlteradoPor     varchar(50)={7}{0}            @AlteradoEm      datetime=SysDateTime(){0}{0}    select  top 1 @UltFechamento=LdpNrFechamento from TB_LDP where LdpEmpresa=@Empresa and LdpNrFechamento>0 order by LdpNrFechamento desc{0}{0}    select  top 1 @PrazoExclusao=convert(int, OcrOcorrencia) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMLDPI4-Prazo limite para exclusão'{0}{0}    select  @ExisteLCT='S', @Historico=LdpHistorico, @Descricao=LdpDescricao, @CtaConta=LdpCtaConta, @Cadastro=LdpCadastro, @GrupoIdContabil=LdpGrupoIdContabil,{0}            @TipoPix=LdpTipoPix, @Remessa=LdpRemessa, @Situacao=LdpSituacao, @NrFechamento=isnull(LdpNrFechamento, 0), @PagoPor=LdpPagoPor from TB_LDP{0}            where LdpLancamento=@Lancamento and LdpData=@Data and LdpValor=@Valor{0}{0}    if @ExisteLCT='S'{0}       begin{0}         if @Acao='I' and @NrFechamento>0 set @Status+='Lançamento já está no fechamento '+ltrim(str(@NrFechamento)){0}         if @Acao='I' and isnull(@UltFechamento, 0)=0 set @Status+='Empresa não tem nenhum fechamento'{0}         if @Acao='R' and @NrFechamento=0 set @Status+='Lançamento não está em nenhum fechamento'{0}         if @Acao='R' and @NrFechamento<@UltFechamento set @Status+='Nâo é permitido alterar fechamentos anteriores'{0}         if datediff(d, @Data, SysDateTime())>@PrazoExclusao set @Status+='Data não permitida (mais de '+ltrim(str(@PrazoExclusao))+' dias)'{0}         if @Status=''{0}            begin{0}              if @Acao='I'{0}                 begin{0}                   update TB_LDP set LdpNrFechamento=@NovoFechamento where LdpLancamento=@Lancamento and LdpEmpresa=@Empresa and LdpData=@Data and LdpValor=@Valor{0}                   set @Ocorrencia='Incluído no fechamento '+ltrim(str(@NovoFechamento)){0}                   insert TB_OCR values ('TB_LDP', ltrim(str(@Lancamento)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}                 end{0}              if @Acao='R'{0}                 begin{0}                   update TB_LDP set LdpNrFechamento=null where LdpLancamento=@Lancamento and LdpEmpresa=@Empresa and LdpData=@Data and LdpValor=@Valor{0}                   set @Ocorrencia='Retirado do fechamento '+ltrim(str(@NrFechamento)){0}                   insert TB_OCR values ('TB_LDP', ltrim(str(@Lancamento)), @AlteradoEm, @AlteradoPor, @Ocorrencia){0}                 end{0}            end{0}       end{0}    else{0}       set @Status='Lançamento alterado ou inexistente'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível alterar o lançamento'{0}end catch", "---"}
    ' Placeholders are {1} company, {2} date, {3} value, {4} entry, {5} login. The {0} inside each
    ' message literal becomes a line break, so several refusals are listed one per line. The audit
    ' text uses isnull(' | x: '+field,'') so that null fields drop out of the summary instead of
    ' nulling the whole string.
    Dim aLancamentosExc() As String = {"begin try{0}  begin tran{0}    declare @Empresa         int={1}{0}            @Data            date={2}{0}            @Valor           numeric(12,2)={3}{0}            @Lancamento      int={4}{0}            @ExisteLCT       char(1)='N',{0}            @Historico       smallint,{0}            @Descricao       varchar(100),{0}            @CtaConta        int,{0}            @Cadastro        int,{0}            @GrupoIdContabil int,{0}            @TipoPix         int,{0}            @Remessa         int,{0}            @Situacao        int,{0}            @NrFechamento    int,{0}            @PagoPor         varchar(50),{0}            @PrazoExclusao   int=60,{0}            @Ocorrencia      varchar(max)='',{0}            @Status          varchar(max)='',{0}            @ExcluidoPor     varchar(50)={5}{0}            @ExcluidoEm      datetime=SysDateTime(){0}{0}    select  top 1 @PrazoExclusao=convert(int, OcrOcorrencia) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMLDPI4-Prazo limite para exclusão'{0}{0}    select  @ExisteLCT='S', @Historico=LdpHistorico, @Descricao=LdpDescricao, @CtaConta=LdpCtaConta, @Cadastro=LdpCadastro, @GrupoIdContabil=LdpGrupoIdContabil,{0}            @TipoPix=LdpTipoPix, @Remessa=LdpRemessa, @Situacao=LdpSituacao, @NrFechamento=LdpNrFechamento, @PagoPor=LdpPagoPor from TB_LDP{0}            where LdpLancamento=@Lancamento and LdpData=@Data and LdpValor=@Valor{0}{0}    if @ExisteLCT='S'{0}       begin{0}         if @TipoPix>0      set @Status+='Forma de pagamento não permitida{0}'{0}         if @Remessa>0      set @Status+='Lançamento enviado para o banco{0}'{0}         if @Situacao<7     set @Status+='Situação não permitida{0}'{0}         if @NrFechamento>0 set @Status+='Lançamento incluído em fechamento{0}'{0}         if isnull(@PagoPor, @ExcluidoPor)<>@ExcluidoPor{0}                            set @Status+='Lançamento efetuado por '+@PagoPor+'{0}'{0}         if datediff(d, @Data, SysDateTime())>@PrazoExclusao set @Status+='Data não permitida (mais de '+ltrim(str(@PrazoExclusao))+' dias){0}'{0}         if @Status=''{0}            begin{0}              delete from TB_LDP where LdpLancamento=@Lancamento and LdpEmpresa=@Empresa and LdpData=@Data and LdpValor=@Valor{0}              set @Ocorrencia='Excluído | data: '+convert(varchar(10), @Data, 103)+' | valor: '+ltrim(str(@Valor, 12, 2))+{0}                              ' | hist: '+ltrim(str(@Historico))+isnull(' | descrição: '+@Descricao, '')+{0}                              isnull(' | conta: '+ltrim(str(@CtaConta)), '')+isnull(' | cadastro: '+ltrim(str(@Cadastro)), '')+{0}                              isnull(' | class: '+ltrim(str(@GrupoIdContabil)), '')+isnull(' | pago por: '+@PagoPor, ''){0}              insert TB_OCR values ('TB_LDP', ltrim(str(@Lancamento)), @ExcluidoEm, @ExcluidoPor, @Ocorrencia){0}            end{0}       end{0}    else{0}       set @Status='Lançamento alterado ou inexistente'{0}{0}    select @Status{0}    commit tran{0}end try{0}begin catch{0}  rollback tran{0}  select 'Não foi possível excluir o lançamento'{0}end catch", "---"}

    Try
      ' A negative index, such as one coming from a header cell, means there is no row to act on.
      If wRowLancamentos < 0 Then Exit Sub
      Dim wObs = Funções.FTexto(DvwLancamentos("obs", wRowLancamentos).Value, 0)
      ' Rows already marked in "obs" by an earlier action are locked. The one exception is a row
      ' marked "Retirado", which may still be deleted. For example, obs "Incluído" blocks every
      ' action, and obs "Retirado" with wAcao = cExcluir continues.
      If wObs <> "" And (wAcao <> cExcluir Or wObs <> "Retirado") Then Exit Sub
      If Not Funções.HorarioEVersaoCorretos() Then
        Exit Sub
      End If
      If wGridSortedColumn IsNot Nothing Then wGridColuneOrderColumn = wGridSortedColumn.Name
      ' Every value is read from the current row by column header name, so renaming a grid column
      ' breaks these lookups.
      Dim wNrLancamento As Integer = Funções.FInteiro(DvwLancamentos("lanç", wRowLancamentos).Value)
      Dim wCtaConta As Integer = Funções.FInteiro(DvwLancamentos("conta", wRowLancamentos).Value)
      Dim wEmpresa As Integer = Funções.FInteiro(DvwLancamentos("emp", wRowLancamentos).Value)
      Dim wNrFechamento As Integer = Funções.FInteiro(DvwLancamentos("fech", wRowLancamentos).Value)
      Dim wSituacao As Integer = Funções.FInteiro(DvwLancamentos("sit", wRowLancamentos).Value)
      Dim wTipoPix As Integer = Funções.FInteiro(DvwLancamentos("tipo PIX", wRowLancamentos).Value)
      ' This is assigned to the form field rather than a local because the classification search
      ' below reuses and overwrites it.
      wGrupoIdContabil = Funções.FInteiro(DvwLancamentos("classif", wRowLancamentos).Value)
      Dim wData = CDate(Funções.FData(DvwLancamentos("data", wRowLancamentos).Value, False))
      ' The date comes from the company's highest-numbered closing, latest date first. When no
      ' closing exists, the result is compared with Date.MinValue below to choose the default
      ' window.
      Dim wUltData = CDate(Funções.FData(JalviRenFuncoes.FSqlExecuteScalar($"select top 1 LdpData from TB_LDP where LdpEmpresa={wEmpresa} and LdpNrFechamento>0 order by LdpNrFechamento desc, LdpData desc"), True))
      Dim wDDEPSini As Date, wDDEPSfim As Date    ' Permite alterar valores e datas dentro do intervalo
      If wUltData = Date.MinValue Then
        ' With no closing, the window starts on the 1st of the previous month. On the 17th, for
        ' instance, AddDays(-16) gives the 1st, and AddMonths(-1) steps back one month.
        wDDEPSini = Now.Date.AddDays(-Now.Day + 1).AddMonths(-1)
      Else
        ' AddDays(-Day) lands on the last day of the previous month, and +1 day gives the 1st of
        ' wUltData's month. +1 month then starts the window at the 1st of the month after the last
        ' closed entry.
        wDDEPSini = wUltData.AddDays(-wUltData.Day).AddDays(1).AddMonths(1)
      End If
      ' The window ends on the last day of next month: the 1st of the current month, plus two
      ' months, minus one day.
      wDDEPSfim = Now.Date.AddDays(-Now.Day + 1).AddMonths(2).AddDays(-1)
      Dim wValor = Funções.Fdecimal(DvwLancamentos("valor", wRowLancamentos).Value)
      Dim wAdm = Funções.FTexto(DvwLancamentos("adm", wRowLancamentos).Value, 0)
      ' wNovoAdm is the current flag as a bit, and wRemoverAdm is its opposite. They fill the De
      ' and Para slots of the Adm batch, so each call toggles the flag.
      Dim wNovoAdm As Byte = If(wAdm = "E", 1, 0)
      Dim wRemoverAdm As Byte = If(wAdm = "E", 0, 1)
      ' This is the upper limit for a new value, read from a stored setting, with 999999.99 as the
      ' fallback passed to FDecimalDefault.
      Dim wValorMaximo = Funções.FDecimalDefault(Funções.Fdecimal(Funções.FOcrSelect("FRMLDPI4-Valor limite para alteração")), 999999.99D)

      '
      '--- permite manipular ou apenas empresas previstas ou lançamentos recém incluídos
      '
      If Not lEmpresa.Contains(wEmpresa) Then
        ' Rows from companies outside lEmpresa are ignored silently.
        Exit Sub
      End If

      ' The last closing number bounds the closing prompt and also blocks column edits on rows
      ' that belong to older closings.
      Dim wUltFechamento = FUltimoFechamento(wEmpresa)
      If wColuna = "" Then
        If {cIncluir, cRetirar}.Contains(wAcao) Then
          ' This is the lowest closing a user may choose. Master may choose from 1, Gestor from
          ' the last two, and everyone else only the latest. For example, with last = 12, Gestor
          ' gets 11..12; with last = 1, Gestor keeps 1, so the range never reaches 0.
          Dim wPrimeiroFechamento = If(Publico.Master,
                                       1,
                                       If(Publico.Gestor And wUltFechamento > 1,
                                          wUltFechamento - 1,
                                          wUltFechamento))
          If Not PodeIncluirExcluirLancamentosDoFechamento Then
            Exit Sub
          End If
          ' "obs" and "fech" are the two cells written after a successful include or remove.
          If {"obs", "fech"}.Contains(wGridColuneOrderColumn) Then
            JalviRenFuncoes.FMsg($"Ordenado por {wGridColuneOrderColumn} | Não é possível {wAcao}", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          '
          '--- definir fechamento em que será incluído
          '
          Dim wNovoFechamento As UInteger
          ' Only inclusion asks for a target. On removal wNovoFechamento stays 0, and the batch
          ' reads the closing number from the stored row instead.
          If wAcao = cIncluir Then
            If wUltFechamento = 0 Then
              JalviRenFuncoes.FMsg("Nenhum fechamento realizado", MessageBoxIcon.Exclamation)
              Exit Sub
            End If
            ' The prompt starts at the last closing and repeats until the input is valid or the
            ' user cancels with an empty answer. With 11..12 allowed, typing 10 shows "Permitido:
            ' 11 à 12". When both bounds are equal, only the single number is shown.
            Dim wResposta As String = CStr(wUltFechamento)
            Do
              wResposta = InputBox("Nr.fechamento:", Publico.wpProjeto, wResposta)
              If wResposta = "" Then
                Exit Sub
              End If
              ' A failed parse leaves wNovoFechamento at 0, which the range test then rejects.
              ' Negative input never parses as UInteger.
              If UInteger.TryParse(wResposta, wNovoFechamento) And wNovoFechamento >= wPrimeiroFechamento And wNovoFechamento <= wUltFechamento Then
                Exit Do
              Else
                JalviRenFuncoes.FMsg($"Permitido: {If(wPrimeiroFechamento = wUltFechamento, "", $"{wPrimeiroFechamento} à ")}{wUltFechamento}", MessageBoxIcon.Exclamation)
              End If
            Loop
          End If

          ' Only the first character of wAcao is sent as @Acao, and the batch compares it with 'I'
          ' and 'R'. Date and value go into the WHERE clause, so the row must still match what the
          ' grid shows.
          aLancamentosFech(1) = String.Format(aLancamentosFech(0),
                                              vbCrLf,
                                              JalviRenFuncoes.FSqlStr(wAcao(0), True, ","),
                                              Funções.FSqlNumeric(wEmpresa, ",", True),
                                              Funções.FSqlData(wData, ","),
                                              Funções.FSqlNumeric(wValor, ",", True),
                                              Funções.FSqlNumeric(wNrLancamento, ",", True),
                                              Funções.FSqlNumeric(wNovoFechamento, ",", True),
                                              JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

          '-- verificar se a ação é compatível com o estado atual do lançamento!!!
          wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosFech(1)), 0)

          ' The batch returns an empty status on success. The grid is updated in place rather than
          ' reloaded, so only these two cells reflect the change.
          If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
            DvwLancamentos("obs", wRowLancamentos).Value = If(wAcao = cIncluir, "Incluído", "Retirado")
            DvwLancamentos("fech", wRowLancamentos).Value = If(wAcao = cIncluir, CObj(wNovoFechamento), DBNull.Value)  ' OBS.: converter nrFechamento p/ texto causa erro
            ' The column is widened so that the new mark becomes visible.
            DvwLancamentos.Columns("obs").Width = 80
            DvwLancamentos.Refresh()
          End If
        ElseIf wAcao = cExcluir Then
          If PodeExcluirLancamentos Then
            ' The server re-checks every deletion rule (PIX, remessa, situation, closing, payer,
            ' deadline), because the grid values may be out of date.
            aLancamentosExc(1) = String.Format(aLancamentosExc(0),
                                               vbCrLf,
                                               Funções.FSqlNumeric(wEmpresa, ",", True),
                                               Funções.FSqlData(wData, ","),
                                               Funções.FSqlNumeric(wValor, ",", True),
                                               Funções.FSqlNumeric(wNrLancamento, ",", True),
                                               JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

            '-- verificar se a ação é compatível com o estado atual do lançamento!!!
            wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosExc(1)), 0)

            If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
              ' The row stays in the grid with an "Excluído" mark, which the obs check at the top
              ' uses to block further actions on it.
              DvwLancamentos("obs", wRowLancamentos).Value = "Excluído"
              DvwLancamentos.Columns("obs").Width = 80
              DvwLancamentos.Refresh()
            End If
          End If
        Else
          ' Any other menu action only produces a message.
          JalviRenFuncoes.FMsg($"Ação {wAcao} ainda não disponível", MessageBoxIcon.Exclamation)
        End If
      Else '---------------------------------------------------------------------------------------------------------------
        '
        '--- na prática, já foram retiradas as colunas equivalentes a menu
        '
        If wNrFechamento > 0 Then
          ' For example, with the last closing at 12, a row in closing 11 is refused here, while
          ' rows in 12 or in no closing continue.
          If wNrFechamento < wUltFechamento Then
            JalviRenFuncoes.FMsg("Não é permitido alterar fechamentos anteriores", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
        Else
          '
          '-- segue adiante pq ainda não foi realizado fechamento
          '
        End If
        ' The flag toggle needs only PodeExcluirAdm and ignores the date window and situation
        ' rules applied to date and value.
        If wColuna = cAdm Then
          If PodeExcluirAdm Then
            aLancamentosAdm(1) = String.Format(aLancamentosAdm(0),
                                               vbCrLf,
                                               Funções.FSqlNumeric(wNrLancamento, ",", True),
                                               Funções.FSqlNumeric(wNovoAdm, ",", True),
                                               Funções.FSqlNumeric(wRemoverAdm, ",", True),
                                               JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

            wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosAdm(1)), 0)

            If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
              ' The cell is flipped locally to mirror what the batch just stored.
              DvwLancamentos("adm", wRowLancamentos).Value = If(wAdm = "E", "", "E")
            End If
          End If
        ElseIf {cData, cValor}.Contains(wColuna) Then
          ' These two client checks mirror the "LdpTipoPix is null" and "LdpSituacao=7" filters in
          ' the batches, so the user gets a specific message instead of the generic stale-row
          ' status.
          If wTipoPix <> 0 Then
            JalviRenFuncoes.FMsg("Alteração não permitida (eletrônico)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          If wSituacao <> 7 Then
            JalviRenFuncoes.FMsg("Alteração não permitida (situação)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          ' The window binds entries with no closing and entries outside the latest closing; entries
          ' already in it may be edited at any date. Entries in older closings were refused above.
          If (wNrFechamento = 0 Or wNrFechamento <> wUltFechamento) And (wData < wDDEPSini Or wData > wDDEPSfim) Then
            JalviRenFuncoes.FMsg($"Período permitido: {wDDEPSini.ToShortDateString()} a {wDDEPSfim.ToShortDateString()}", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          If wColuna = cData Then
            Dim wZData As Date
            ' The text is formatted with the current culture, and Date.TryParse below uses the
            ' same culture, which keeps the prefilled value parseable.
            Dim wDataDe As String = wData.ToShortDateString
            Dim wDataPara As String = wDataDe
            Do
              wDataPara = InputBox("Nova data:", Publico.wpProjeto, wDataPara)
              If wDataPara = "" Then
                Exit Sub
              Else
                ' FCompletarData expands partial input before parsing. Unparseable text falls
                ' through the empty branch and the prompt repeats with what was typed.
                wDataPara = JalviRenFuncoes.FCompletarData(wDataPara)
              End If
              If Not Date.TryParse(wDataPara, wZData) Then
                '
                '--- Data incorreta
              Else
                '
                '--- nova data diferente da atual
                '
                If wZData = wData Then
                  ' An unchanged date leaves without running any SQL.
                  Exit Sub
                Else
                  ' A move inside the same month and year skips the window test, so entries in the
                  ' latest closing can shift days within their month. A move to another month must
                  ' land inside the window; otherwise the prompt repeats.
                  If wData.Month <> wZData.Month Or wData.Year <> wZData.Year Then
                    If wZData < wDDEPSini Or wZData > wDDEPSfim Then
                      JalviRenFuncoes.FMsg($"Período permitido: {wDDEPSini.ToShortDateString()} a {wDDEPSfim.ToShortDateString()}", MessageBoxIcon.Exclamation)
                      Continue Do
                    End If
                  End If
                  ' The original date is sent as @DataDe so the batch applies only if the stored
                  ' row still has it.
                  aLancamentosData(1) = String.Format(aLancamentosData(0),
                                                      vbCrLf,
                                                      Funções.FSqlNumeric(wNrLancamento, ",", True),
                                                      Funções.FSqlData(wData, ","),
                                                      Funções.FSqlData(wZData, ","),
                                                      JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

                  wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosData(1)), 0)

                  If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                    DvwLancamentos("data", wRowLancamentos).Value = wZData
                  End If
                  ' Only one attempt is made; after the batch runs, success or failure, the method
                  ' ends.
                  Exit Sub
                End If
              End If
            Loop
          ElseIf wColuna = cValor Then
            ' The value is formatted and parsed with the current culture, as the date is.
            Dim wZValor As Decimal = 0
            Dim wValorDe As String = wValor.ToString
            Dim wValorPara As String = wValorDe
            Do
              wValorPara = InputBox("Novo valor:", Publico.wpProjeto, wValorPara)
              If wValorPara = "" Then
                Exit Sub
              End If
              ' Unparseable, zero, negative or over-limit values just re-prompt, with no message.
              ' With the default limit, 1000000 is re-prompted.
              If Not Decimal.TryParse(wValorPara, wZValor) Or wZValor <= 0D Or wZValor > wValorMaximo Then
                '
                '--- Valor inválido
              Else
                ' An unchanged value leaves without running any SQL.
                If wZValor = wValor Then
                  Exit Sub
                End If
                ' The grid's value is sent as @ValorDe, so a concurrent change makes the batch
                ' return its "alterado ou excluído" status.
                aLancamentosValor(1) = String.Format(aLancamentosValor(0),
                                                     vbCrLf,
                                                     Funções.FSqlNumeric(wNrLancamento, ",", True),
                                                     Funções.FSqlNumeric(wValor, ",", True),
                                                     Funções.FSqlNumeric(wZValor, ",", True),
                                                     JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

                wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosValor(1)), 0)

                If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                  DvwLancamentos("valor", wRowLancamentos).Value = wZValor
                End If
                Exit Sub
              End If
            Loop
          End If
        ElseIf {cDescricao}.Contains(wColuna) Then
          If Not PodeAlterarDescricao Then
            Exit Sub
          End If
          ' The grid text is kept as the old value and is matched against the stored description
          ' by the batch.
          Dim wDescricaoA = Funções.FTexto(DvwLancamentos("descrição", wRowLancamentos).Value, 0)
          Dim wDescricaoN = wDescricaoA
          Do
            wDescricaoN = InputBox("Nova descrição:", Publico.wpProjeto, wDescricaoN)
            ' Cancelling or confirming the text unchanged ends the edit. The trim is applied after
            ' this comparison.
            If wDescricaoN = "" Or wDescricaoN = wDescricaoA Then
              Exit Sub
            Else
              wDescricaoN = Funções.FTrim(wDescricaoN, 0)
            End If

            ' When the text is too long, the prompt repeats, prefilled with the trimmed text.
            If wDescricaoN.Length > 100 Then
              JalviRenFuncoes.FMsg("Máximo 100 caracteres", MessageBoxIcon.Exclamation)
              Continue Do
            End If

            aLancamentosDescricao(1) = String.Format(aLancamentosDescricao(0),
                                                    vbCrLf,
                                                    Funções.FSqlNumeric(wNrLancamento, ",", True),
                                                    JalviRenFuncoes.FSqlStr(wDescricaoA, True, ","),
                                                    JalviRenFuncoes.FSqlStr(wDescricaoN, True, ","),
                                                    JalviRenFuncoes.FSqlStr(Publico.wpLogin, True, ","))

            wStatus = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(aLancamentosDescricao(1)), 0)

            If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
              DvwLancamentos("descrição", wRowLancamentos).Value = wDescricaoN
            End If
            ' Only one attempt is made per call, whatever the status.
            Exit Do
          Loop
        ElseIf {cCodigo, cFavorecido}.Contains(wColuna) Then
          ' Changing the code or favored party is done by AlterarCadastro and is refused while the
          ' grid is ordered by either of those columns.
          If {cCodigo, cFavorecido}.Contains(wGridColuneOrderColumn) Then
            JalviRenFuncoes.FMsg($"O grid não pode estar ordenado por ""{cCodigo}"" ou ""{cFavorecido}""", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          AlterarCadastro(wRowLancamentos)
        Else
          ' Every remaining column edit needs the grid ordered by "seq". The grid is sorted here
          ' and the user must repeat the action.
          If wGridColuneOrderColumn <> "seq" Then
            JalviRenFuncoes.FMsg("É obrigatório ordenar os lançamentos pela coluna SEQ{0}Tente novamente", MessageBoxIcon.Exclamation)
            DvwLancamentos.Sort(DvwLancamentos.Columns("seq"), System.ComponentModel.ListSortDirection.Ascending)
            Exit Sub
          End If
          '
          '--- aqui, ordenação do grid está na coluna SEQ!
          '    a probabilidade agora é só ALTERAR CLASSIFICAÇÃO
          '
          If wColuna = cClassif Then
            ' Because And is used, refusal needs both a missing permission and an existing
            ' classification. Any user may classify an entry whose code is 0.
            If Not PodeAlterarClassificacao And wGrupoIdContabil > 0 Then
              Exit Sub
            End If
            Do
              ' The form field keeps the last typed text, so the next prompt starts from it.
              sGrupoIdContabil = InputBox("Classificação (código ou nome):", Publico.wpProjeto, sGrupoIdContabil)
              If sGrupoIdContabil = "" Then
                Exit Sub
              End If
              ' Text made only of digits and at most 9 long is treated as a code. Nine digits top
              ' out at 999999999, which fits Int32.
              If sGrupoIdContabil.ToString = Funções.FSoAlgarismos(sGrupoIdContabil) And sGrupoIdContabil.Length <= 9 Then
                '
                '--- informado código da classificação
                '
                wGrupoIdContabil = CInt(Funções.FSoAlgarismos(sGrupoIdContabil))
                wGRP.Nome = ""
              Else
                '
                '--- informado nome ou trecho do nome
                '
                wGrupoIdContabil = 0
                ' Spaces become wildcards, so "agua luz" turns into "%agua%luz%" for a
                ' partial-name search.
                wGRP.Nome = $"%{Funções.FTrim(sGrupoIdContabil, 0).Replace(" ", "%")}%"
              End If
              ' aGrupos follows the same convention of template in element 0 and formatted batch
              ' in element 1, filled with type, code and name pattern.
              aGrupos(1) = String.Format(aGrupos(0),
                                       vbCrLf,
                                       Funções.FSqlNumeric(wGRP.Tipo, ",", True),
                                       Funções.FSqlNumeric(wGrupoIdContabil, ",", True),
                                       JalviRenFuncoes.FSqlStr(wGRP.Nome, True, ","))

              ' A single match is applied directly through GravarGrupoIdContabil(0). With several
              ' matches, DvwGrupos stays filled for the user to choose. When FDvwFill returns
              ' False, the prompt repeats.
              If Funções.FDvwFill(Me, DvwGrupos, aGrupos) Then
                If DvwGrupos.Rows.Count = 1 Then
                  GravarGrupoIdContabil(0)
                End If
                Exit Do
              End If
            Loop
          End If
        End If
      End If
    Catch ex As Exception
      ' Any exception, including one thrown by CDate on an unreadable row date, is reported by
      ' FErro with this form.
      JalviRenFuncoes.FErro(ex, Me, "")
    End Try

  End Sub

End Class
