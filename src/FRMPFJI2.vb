' Runs a Windows form for searching, creating and editing person or company records (TB_PFJ) and
' their bank accounts (TB_CFJ), and for viewing each record's ledger entries (TB_LDP). Every SQL
' text is kept in a string array: element 0 is a String.Format template, element 1 receives the
' filled-in statement, and the remaining elements travel with it to FDvwFill or FDvwImpressao. A
' search fills DvwPesquisa and shows the first row through ExibirDados. ExibirDados loads the
' account grid and enables editing. GravarBtn sends one transactional batch that inserts or
' updates the record and may add an account. The account buttons and the values checkbox work on
' whatever record ExibirDados last showed.
Imports System.IO
Imports System.Text

Public Class FRMPFJI2
    Dim wDirectoryName As String
    Dim lGrupo As New List(Of String)
    Dim wEmpresa As Integer
    Dim wEmpresaNome As String
    Dim wCadastro As Integer
    Dim wCadastroNome As String
    Dim wCpfCnpj As Long
    Dim wGrupo As Integer
    Dim wDDD As String
    Dim wContaId As Integer
    Dim wSelect, wInsert, wUpdate, wDelete As String
    Dim wWhere As String
    Dim wStatus As String
    Dim cPFJ As PFJ
    ''' <summary>
    ''' Row of DvwPesquisa whose record is on screen. DvwPesquisa_CurrentCellChanged compares
    ''' against it so that revisiting the same row does not reload the record.
    ''' </summary>
    Dim iRowIndexExibido As Integer
    ''' <summary>
    ''' Set when the search text ends in "|T", which drops the PfjSituacao=1 filter so inactive
    ''' records are listed too.
    ''' </summary>
    Dim PesquisarTodos As Boolean
    ''' <summary>
    ''' True only when the search used a valid CPF/CNPJ. If that search finds nothing, the form
    ''' switches to creating a new record for that number.
    ''' </summary>
    Dim PesquisandoCpfCnpj As Boolean
    ''' <summary>
    ''' Split results of the agency and account text boxes. Whenever GravarBtn builds the batch,
    ''' both arrays have at least two elements, so index 1 (the check digit) can always be read.
    ''' </summary>
    Dim aAgencia(), aConta() As String
    ''' <summary>
    ''' The index in this list is the PfjPessoa code itself: 1 is física, 2 is jurídica. GravarBtn
    ''' sends PessoaCbx.SelectedIndex straight to SQL.
    ''' </summary>
    Dim aPessoa() As String = {"Selecione", "1-Física", "2-Jurídica"}
    Dim wBanco, wAgencia As Integer
    Dim wConta As Long
    Dim wErros As String
    Dim PodeAtivarInativarContas, PodeExcluirContasSemLancamentos As Boolean
    ''' <summary>
    ''' Listing query for the search grid. In the template, {0} is the line separator and {1} is the
    ''' optional where clause built in PesquisarBtn_Click. The filled query goes into element 1.
    ''' </summary>
    Dim aPfjSelect() As String =
            {"select PfjCadastro[ID], PfjGrupo[grupo], PfjCodigo[cód], PfjNome[nome], PfjCpfCnpj[cpf/cnpj], PfjTelefone[ddd/telefone], PfjEmail[e-mail], PfjContato[contato], PfjSituacao[sit] from TB_PFJ{0}{1}" &
                "       order by PfjNome, PfjGrupo, PfjCadastro",
             "---",
             "I|I|I|T|TD|T|T|T|TC",
             "", "Dados cadastrais básicos"}
    ''' <summary>
    ''' Account list for one record. {1} is the PfjCadastro shown. The query maps CfjSituacao 1 to
    ''' "A" and any other value to "I", and the account buttons read that "sit" column. ExibirDados
    ''' fills element 1, and SituacaoContaBtn reuses it to reload the grid.
    ''' </summary>
    Dim aCfjSelect() As String =
            {"select CfjBanco[banco], convert(varchar(9), CfjAgencia)+isnull('-'+CfjAgenciaDv,'')[agência/dv], convert(varchar(18), CfjConta)+isnull('-'+CfjContaDv,'')[conta/dv],{0}" &
                "       case when CfjSituacao=1 then 'A' else 'I' end[sit], CfjChavePix[chave PIX], CfjContaId[ID], CfjTipoConta[tipo], CfjAlteradoPor[alterado por], CfjAlteradoEm[alterado em] from TB_CFJ{0}" &
                "       where CfjCadastro={1}{0}" &
                "       order by CfjSituacao, CfjBanco, CfjAgencia, CfjConta, CfjTipoConta, CfjChavePix",
             "---",
             "I║#000|TD|TD|TC|T|I║60|TC|T|DH"}
    ''' <summary>
    ''' A single batch that saves the record and optionally one account inside a transaction. The
    ''' declared variables have no trailing commas after {1}–{17}, so each argument must carry its
    ''' own separator. For action I, an existing Pessoa+CpfCnpj match blocks the insert; otherwise
    ''' Cadastro becomes the global maximum plus one and Codigo the maximum within the group plus
    ''' one. Action A updates only the name and contact columns. The batch returns the trimmed
    ''' status texts, or a fixed message after a rollback.
    ''' </summary>
    Dim aPfjCfjInsertUpdate() As String =
            {"begin try{0}" &
                "  begin tran{0}" &
                "    declare @Acao        char(1)={1}{0}" &
                "            @Cadastro    int={2}{0}" &
                "            @Grupo       int={3}{0}" &
                "            @Codigo      int={4}{0}" &
                "            @Pessoa      tinyint={5}{0}" &
                "            @CpfCnpj     bigint={6}{0}" &
                "            @Nome        varchar(100)={7}{0}" &
                "            @Telefone    varchar(100)={8}{0}" &
                "            @Email       varchar(100)={9}{0}" &
                "            @Contato     varchar(100)={10}{0}" &
                "            @ContaId     int=null,{0}" &
                "            @TipoConta   tinyint={11}{0}" &
                "            @Banco       smallint={12}{0}" &
                "            @Agencia     int={13}{0}" &
                "            @AgenciaDv   varchar(2)={14}{0}" &
                "            @Conta       bigint={15}{0}" &
                "            @ContaDv     varchar(2)={16}{0}" &
                "            @AlteradoPor varchar(50)={17}{0}" &
                "            @AlteradoEm  datetime=SysDateTime(),{0}" &
                "            @Ativo       tinyint=1,{0}" &
                "            @StatusPfj   varchar(max)='',{0}" &
                "            @StatusCfj   varchar(max)=''{0}{0}" &
                "    if @Acao='I' select top 1 @Cadastro=PfjCadastro from TB_PFJ where PfjPessoa=@Pessoa and PfjCpfCnpj=@CpfCnpj order by PfjGrupo, PfjCadastro{0}{0}" &
                "    if @Acao='I'{0}" &
                "       if isnull(@Cadastro,0)=0{0}" &
                "          begin{0}" &
                "            select top 1 @Cadastro=PfjCadastro from TB_PFJ order by PfjCadastro desc{0}" &
                "            select top 1 @Codigo=PfjCodigo from TB_PFJ where PfjGrupo=@Grupo order by PfjCodigo desc{0}" &
                "            set @Cadastro=isnull(@Cadastro,0)+1{0}" &
                "            set @Codigo=isnull(@Codigo,0)+1{0}" &
                "            insert TB_PFJ (PfjCadastro, PfjGrupo, PfjCodigo, PfjPessoa, PfjCpfCnpj, PfjNome, PfjTelefone, PfjEmail, PfjContato, PfjSituacao, PfjAlteradoPor, PfjAlteradoEm){0}" &
                "                   values (@Cadastro, @Grupo, @Codigo, @Pessoa, @CpfCnpj, @Nome, @Telefone, @Email, @Contato, @Ativo, @AlteradoPor, @AlteradoEm){0}" &
                "          end{0}" &
                "       else{0}" &
                "          set @StatusPfj='CPF/CNPJ já cadastrados sob número '+ltrim(str(@Cadastro,9,0))+' '{0}" &
                "    else{0}" &
                "       update TB_PFJ set PfjNome=@Nome, PfjTelefone=@Telefone, PfjEmail=@Email, PfjContato=@Contato, PfjAlteradoPor=@AlteradoPor, PfjAlteradoEm=@AlteradoEm{0}" &
                "              where PfjCadastro=@Cadastro{0}{0}" &
                "    if isnull(@Conta,0)>0{0}" &
                "       begin{0}" &
                "         select top 1 @ContaId=CfjContaId from TB_CFJ where (@Grupo=1 and @Conta<=999999 and CfjContaId=@Conta) or (CfjBanco=@Banco and CfjAgencia=@Agencia and CfjConta=@Conta){0}" &
                "         if isnull(@ContaId,0)=0{0}" &
                "            begin{0}" &
                "              if @Grupo=1 and @Conta<=999999{0}" &
                "                 set @ContaId=@Conta{0}" &
                "              else{0}" &
                "                 begin{0}" &
                "                   select top 1 @ContaId=CfjContaId from TB_CFJ where CfjContaId between 1000000 and 1999999 order by CfjContaId desc{0}" &
                "                   set @ContaId=isnull(@ContaId, 1000000)+1{0}" &
                "                 end{0}" &
                "              insert TB_CFJ (CfjContaId, CfjCadastro, CfjTipoConta, CfjBanco, CfjAgencia, CfjAgenciaDv, CfjConta, CfjContaDv, CfjSituacao, CfjAlteradoPor, CfjAlteradoEm){0}" &
                "                     values (@ContaId, @Cadastro, @TipoConta, @Banco, @Agencia, @AgenciaDv, @Conta, @ContaDv, @Ativo, @AlteradoPor, @AlteradoEm){0}" &
                "            end{0}" &
                "         else{0}" &
                "            set @StatusCfj='Esta conta já foi incluída em outro cadastro'{0}" &
                "       end{0}{0}" &
                "    commit tran{0}" &
                "    select trim(@StatusPfj+' '+@StatusCfj){0}" &
                "end try{0}" &
                "begin catch{0}" &
                "    rollback tran{0}" &
                "    select 'Não foi possível gravar as informações'{0}" &
                "end catch", "---"}
    Dim aCfjUpdate() As String =
            {"begin try{0}" &
                "  begin tran{0}" &
                "    declare @ContaId       int={1}{0}" &
                "            @TipoConta     tinyint,{0}" &
                "            @Banco         int,{0}" &
                "            @Agencia       int,{0}" &
                "            @Conta         bigint,{0}" &
                "            @TipoPix       tinyint,{0}" &
                "            @ChavePix      varchar(100),{0}" &
                "            @Situacao      tinyint,{0}" &
                "            @SituacaoDe    tinyint={2}{0}" &
                "            @SituacaoPara  tinyint={3}{0}" &
                "            @AlteradoPor   varchar(50)={4}{0}" &
                "            @AlteradoEm    datetime=SysDateTime(),{0}" &
                "            @Status        varchar(max)=''{0}{0}" &
                "    select  @TipoConta=CfjTipoConta, @Banco=CfjBanco, @Agencia=CfjAgencia, @Conta=CfjConta, @TipoPix=CfjTipoPix, @ChavePix=CfjChavePix, @Situacao=CfjSituacao from TB_CFJ where CfjContaId=@ContaId{0}{0}" &
                "    if @Situacao is null{0}" &
                "       set @Status='Conta não encontrada'{0}" &
                "    else{0}" &
                "       if @Situacao=@SituacaoDe{0}" &
                "          begin{0}" &
                "            update TB_CFJ set CfjSituacao=@SituacaoPara, CfjAlteradoPor=@AlteradoPor, CfjAlteradoEm=@AlteradoEm where CfjContaId=@ContaId and CfjSituacao=@SituacaoDe{0}" &
                "            insert TB_OCR values ('TB_CFJ', ltrim(str(@ContaId,9)), @AlteradoEm, @AlteradoPor, 'Situação alterada de '+str(@SituacaoDe,1)+' para '+str(@SituacaoPara,1)){0}" &
                "          end{0}" &
                "       else{0}" &
                "          set @Status='Alteração NÃO REALIZADA (pesquise novamente)'{0}" &
                "    commit tran{0}" &
                "    select @Status{0}" &
                "end try{0}" &
                "begin catch{0}" &
                "  rollback tran{0}" &
                "  select 'Não foi possível alterar a conta'{0}" &
                "end catch{0}", "---"}
    ''' <summary>
    ''' Deletes an account only when no TB_LDP row refers to it. A reference counts if it matches by
    ''' either account-ID column, by bank, agency, number and type, or by PIX type and key. When the
    ''' lookup finds neither an account number nor a PIX key, the batch reports "Conta inexistente".
    ''' An empty string is returned after a deletion.
    ''' </summary>
    Dim aCfjDelete() As String =
            {"begin try{0}" &
                "  begin tran{0}" &
                "    declare @ContaId       int={1}{0}" &
                "            @TipoConta     tinyint,{0}" &
                "            @Banco         int,{0}" &
                "            @Agencia       int,{0}" &
                "            @Conta         bigint,{0}" &
                "            @TipoPix       tinyint,{0}" &
                "            @ChavePix      varchar(100),{0}" &
                "            @QtLancamentos int=0{0}{0}" &
                "    select  @TipoConta=CfjTipoConta, @Banco=CfjBanco, @Agencia=CfjAgencia, @Conta=CfjConta, @TipoPix=CfjTipoPix, @ChavePix=CfjChavePix from TB_CFJ where CfjContaId=@ContaId{0}{0}" &
                "    select  @QtLancamentos=count(1) from TB_CFJ[C] inner join TB_LDP[L] on LdpCtaConta=CfjContaId or LdpContaId=CfjContaId or{0}" &
                "            (LdpBanco=@Banco and LdpAgencia=@Agencia and LdpConta=@Conta and LdpTipoConta=@TipoConta) or (LdpTipoPix=@TipoPix and LdpChavePix=@ChavePix) where CfjContaId=@ContaId{0}{0}" &
                "    if @QtLancamentos=0{0}" &
                "       if @Conta is null and @ChavePix is null{0}" &
                "          select 'Conta inexistente'{0}" &
                "       else{0}" &
                "          begin{0}" &
                "            delete from TB_CFJ where CfjContaId=@ContaId{0}" &
                "            select ''{0}" &
                "          end{0}" &
                "    else{0}" &
                "       select  'Conta possui '+ltrim(str(@QtLancamentos,9,0))+' lançamento'+case when @QtLancamentos=1 then '' else 's' end{0}" &
                "    commit tran{0}" &
                "end try{0}" &
                "begin catch{0}" &
                "  rollback tran{0}" &
                "  select 'Não foi possível excluir a conta'{0}" &
                "end catch{0}", "---"}
    ''' <summary>
    ''' Totals of ledger entries per company for one record: entry count and sum of LdpValor. {1} is
    ''' the Cadastro and {2} is the date condition from FPkrPeriodo.
    ''' </summary>
    Dim aLdpResumo() As String =
            {"declare @Cadastro int={1}{0}" &
                "        @Data     date=SysDateTime(){0}{0}" &
                "select  LdpEmpresa[emp], count(1)[quant], sum(LdpValor)[valor], PfjNome[nome] from TB_LDP{0}" &
                "        left join TB_PFJ on PfjCadastro=LdpEmpresa{0}" &
                "        where LdpCadastro=@Cadastro{2}{0}" &
                "        group by LdpEmpresa, PfjNome{0}" &
                "        order by [emp]{0}",
             "---",
             "I|I|V║75|T", "Nenhum lançamento encontrado"}
    ''' <summary>
    ''' Ledger entries of one record within one company, for the period in {3}. ImpressaoBtn_Click
    ''' replaces element 4 with a heading describing the company, the record and the period.
    ''' </summary>
    Dim aLdpLancamentos() As String =
            {"declare @Empresa  int={1}{0}" &
                "        @Cadastro int={2}{0}" &
                "        @Data     datetime=SysDateTime(){0}" &
                "select  LdpData[data], LdpValor[valor], LdpCtaConta[conta], LdpHistorico[hist], LdpDescricao[descrição], LdpLancamento[lançto] from TB_LDP{0}" &
                "        left join TB_PFJ on PfjCadastro=@Empresa{0}" &
                "        where LdpEmpresa=@Empresa and LdpCadastro=@Cadastro{3}{0}" &
                "        order by LdpData, LdpHistorico{0}",
             "---",
             "D|V║75|I|I|T|I",
             "Nenhum lançamento encontrado", "Tag", "True", "Impressao.html"}
    Private Sub FRMPFJI2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AgenciaTxt.CharacterCasing = CharacterCasing.Upper
        ContaTxt.CharacterCasing = CharacterCasing.Upper
        ' Defaults to the whole previous month. For example, on 15 March, subtracting 14 days
        ' gives 1 March and subtracting a month gives 1 February.
        DePkr.Value = Now().Date.AddDays(-Now().Date.Day + 1).AddMonths(-1)
        ' First day of DePkr's month plus one month, minus one day, is that month's last day. From
        ' 1 February this gives 1 March and then 28 or 29 February.
        AtePkr.Value = DePkr.Value.Date.AddDays(-DePkr.Value.Day + 1).AddMonths(1).AddDays(-1)
        DePkr.Visible = False
        AtePkr.Visible = False
        FTxtReadOnly({AlteradoPorTxt, AlteradoEmTxt}, True, False, True, True, True)
        wDirectoryName = FFrmLoadWLS(Me, True, True)
        lGrupo = FSqlStringList("select convert(varchar(2), TfjTipo)+'-'+TfjNome from TB_TFJ", "Selecione")
        ' The default group for new records comes from a setting stored under another form's key.
        ' FInteiro turns it into the group number selected for a new record.
        wGrupo = FInteiro(FOcrSelect("FRMLDPI1-Grupo padrão pagamento favorecidos"))
        ' FStringDefault supplies "11" as the fallback area code. The value is also passed into
        ' the telephone field's spec.
        wDDD = FStringDefault(FTexto(FOcrSelect("FRMPFJI2-DDD padrão"), 0), "11")
        ' Both permissions decide whether ExibirDados loads the account grid at all, and which
        ' account buttons appear.
        PodeAtivarInativarContas = FPermissaoPara("FRMPFJI2-Pode ativar/inativar contas")
        PodeExcluirContasSemLancamentos = FPermissaoPara("FRMPFJI2-Pode excluir contas sem lançamentos")
        GrupoCbx.DataSource = lGrupo
        TipoContaCbx.DataSource = aTipoConta
        TipoContaCbx.SelectedIndex = 1
        PessoaCbx.DataSource = aPessoa
        FDvwBotaoDireitoMouse({DvwPesquisa, DvwContas, DvwResumo, DvwLancamentos})
        FTxtGotFocus(CadastroTxt, "Cadastro,T,0,100")
        FTxtGotFocus(CpfCnpjTxt, "CPF/CNPJ,CPF/CNPJ,O")
        FTxtGotFocus(NomeTxt, "Nome,TA,3,100")
        FTxtGotFocus(TelefoneTxt, String.Format("Telefone,TT,0,100,{0}", wDDD))
        FTxtGotFocus(EmailTxt, "E-mail,EMAIL,0,100,TRUE")
        FTxtGotFocus(ContatoTxt, "Contato,TA,0,100")
        FTxtGotFocus(BancoTxt, "Banco,I,0,999")
        FTxtGotFocus(AgenciaTxt, "Agência,T,0,6")
        FTxtGotFocus(ContaTxt, "Conta/dv,T,0,14")
        FTxtGotFocus(ChavePixTxt, "Chave PIX,T,0,100")
        CancelButton = SairBtn
        ' Inicializar also runs after each successful save and from SairBtn, so it must leave the
        ' form ready for a new search.
        Inicializar()
    End Sub
    ''' <summary>
    ''' Returns the form to search mode. Only the group combo, the Cadastro box and PesquisarBtn
    ''' stay usable, and Enter triggers a search.
    ''' </summary>
    Private Sub Inicializar()
        FInicializarControle(Me)
        DvwPesquisa.Visible = False
        DvwContas.Visible = False
        SituacaoContaBtn.Visible = False
        ExcluirContaBtn.Visible = False
        GrupoCbx.SelectedIndex = 0
        PessoaCbx.SelectedIndex = 0
        TipoContaCbx.SelectedIndex = 0
        FObjEnabled(New Object() {PessoaCbx, CpfCnpjTxt, NomeTxt, TelefoneTxt, EmailTxt, ContatoTxt,
                    TipoContaCbx, BancoTxt, AgenciaTxt, ContaTxt, ChavePixTxt, AlteradoPorTxt, AlteradoEmTxt,
                    GravarBtn, ImpressaoBtn}, False)
        FTxtReadOnly({CadastroTxt, CpfCnpjTxt, NomeTxt, TelefoneTxt, EmailTxt, ContatoTxt, BancoTxt, AgenciaTxt, ContaTxt, ChavePixTxt, AlteradoPorTxt, AlteradoEmTxt}, False, True, False, True, True)
        SituacaoContaBtn.Text = "Selecione uma conta"
        SituacaoContaBtn.ForeColor = SystemColors.ControlText
        FObjEnabled(New Object() {GrupoCbx, CadastroTxt}, True)
        PesquisarBtn.Enabled = True
        CadastroTxt.Focus()
        AcceptButton = PesquisarBtn
    End Sub

    ''' <summary>
    ''' Builds the where clause from the group, the active-only filter and the typed text, then
    ''' fills DvwPesquisa. Purely numeric text up to 999999 searches by Cadastro, and a larger valid
    ''' CPF/CNPJ searches by that number. Any other text searches by name. A CPF/CNPJ with no match
    ''' turns the form into a new-record entry.
    ''' </summary>
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            ValoresChk.Checked = False
            ValoresChk.Visible = False
            wWhere = ""
            PesquisandoCpfCnpj = False
            PesquisarTodos = CadastroTxt.Text.ToUpper.EndsWith("|T")
            ' "Silva|t" becomes "Silva": the suffix is already recorded in PesquisarTodos, so only
            ' the search text remains.
            If PesquisarTodos Then CadastroTxt.Text = CadastroTxt.Text.Split("|")(0)
            ' Val reads the leading number of an item such as "2-Name", giving PfjGrupo=2. Index 0
            ' is the "Selecione" entry and adds no filter.
            If GrupoCbx.SelectedIndex > 0 Then wWhere = String.Format("PfjGrupo={0}", Val(GrupoCbx.SelectedItem))
            If Not PesquisarTodos Then wWhere &= If(wWhere = "", "", " And ") & "PfjSituacao=1"
            ' A formatted CPF/CNPJ such as "123.456.789-09" is reduced to its digits here, so the
            ' numeric branch below handles it instead of the name search.
            If Val(FSoAlgarismos(CadastroTxt.Text)) > 999999 And (FCnpjValido(CadastroTxt.Text, False) Or FCpfValido(CadastroTxt.Text, False)) Then
                CadastroTxt.Text = FSoAlgarismos(CadastroTxt.Text)
            End If
            If CadastroTxt.Text = FSoAlgarismos(CadastroTxt.Text) And CadastroTxt.Text <> "" Then
                If Long.TryParse(CadastroTxt.Text, wCpfCnpj) Then
                    ' A zero leaves the handler without any message.
                    If wCpfCnpj = 0 Then
                        Exit Sub
                    ElseIf wCpfCnpj <= 999999 Then
                        wWhere &= If(wWhere = "", "", " And ") & String.Format("PfjCadastro={0}", wCpfCnpj)
                    Else
                        If FCpfValido(wCpfCnpj, False) Or FCnpjValido(wCpfCnpj, False) Then
                            wWhere &= If(wWhere = "", "", " And ") & String.Format("PfjCpfCnpj={0}", wCpfCnpj)
                            PesquisandoCpfCnpj = True
                        Else
                            FMsg("CPF/CNPJ incorreto", MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                Else
                    FMsg("CPF/CNPJ incorreto", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                ' Spaces become wildcards, so "jo si" searches PfjNome Like '%jo%si%'.
                wWhere &= If(wWhere = "", "", " And ") & String.Format("PfjNome Like {0}", FSqlStr(String.Format("%{0}%", CadastroTxt.Text).Replace(" ", "%"), True, ""))
            End If
            If wWhere <> "" Then wWhere = String.Format("       where {0}{1}", wWhere, L)
            aPfjSelect(1) = String.Format(aPfjSelect(0), L, wWhere)
            DvwContas.Visible = False
            SituacaoContaBtn.Visible = False
            ExcluirContaBtn.Visible = False
            iRowIndexExibido = 0
            ' The handler is detached during the fill so that loading rows does not fire a record
            ' load for each one. Row 0 is displayed explicitly, matching iRowIndexExibido = 0,
            ' before the handler is reattached.
            RemoveHandler DvwPesquisa.CurrentCellChanged, AddressOf DvwPesquisa_CurrentCellChanged
            If FDvwFill(Me, DvwPesquisa, aPfjSelect) Then
                cPFJ = New PFJ(FInteiro(DvwPesquisa.Item("ID", 0).Value))
                ExibirDados(cPFJ)
            End If
            AddHandler DvwPesquisa.CurrentCellChanged, AddressOf DvwPesquisa_CurrentCellChanged
            ImpressaoBtn.Enabled = DvwPesquisa.Visible
            If Not DvwPesquisa.Visible Then
                If PesquisandoCpfCnpj Then
                    cPFJ = New PFJ With {.CpfCnpj = FSoAlgarismos(CadastroTxt.Text)}
                    ' Eleven digits means a CPF (Pessoa 1); any other length is taken as a CNPJ
                    ' (Pessoa 2).
                    cPFJ.Pessoa = If(FSoAlgarismos(CadastroTxt.Text).Length = 11, 1, 2)

                    ExibirDados(cPFJ)
                    FTxtReadOnly({CpfCnpjTxt}, True, False, True, True, True)
                    FTxtReadOnly({CadastroTxt}, True, True, False, True, True)
                    ' The text "NOVO" in CadastroTxt is what GravarBtn_Click reads to choose the
                    ' insert action. SairBtn_Click also checks it to reset rather than close the
                    ' form.
                    FTxtTextoCor(CadastroTxt, "NOVO", Color.LightGreen, True)
                    FObjEnabled(New Object() {GrupoCbx}, False)
                    ' New records always take the default group read at load, and the combo stays
                    ' locked.
                    FCbxSetItem(GrupoCbx, wGrupo)

                Else
                    FMsg("Não encontrado", MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            NomeTxt.Focus()
            AcceptButton = GravarBtn
            ' Searching is blocked until Inicializar runs again, so the displayed record cannot be
            ' swapped under a pending edit other than through the grid.
            PesquisarBtn.Enabled = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwPesquisa_CurrentCellChanged(sender As Object, e As EventArgs) Handles DvwPesquisa.CurrentCellChanged
        Dim CurrentCell As DataGridViewCell = DvwPesquisa.CurrentCell
        If CurrentCell Is Nothing Then Exit Sub
        If CurrentCell.RowIndex < 0 Then Exit Sub
        If iRowIndexExibido = CurrentCell.RowIndex Then Exit Sub
        ' Each row change builds a fresh PFJ from the row's ID column and redisplays it.
        cPFJ = New PFJ(FInteiro(DvwPesquisa.Item("ID", CurrentCell.RowIndex).Value))
        ExibirDados(cPFJ)
        iRowIndexExibido = CurrentCell.RowIndex
    End Sub
    ''' <summary>
    ''' Copies a PFJ into the controls and makes the contact and account fields editable. Group and
    ''' Pessoa can be changed only when cPFJ.StatusLeitura is 0.
    ''' </summary>
    Private Sub ExibirDados(ByRef cPFJ As PFJ)
        FObjEnabled(New Object() {GrupoCbx, PessoaCbx}, False)
        FTxtReadOnly({CadastroTxt, CpfCnpjTxt}, True, False, True, True, True)
        FObjEnabled(New Object() {CpfCnpjTxt, NomeTxt, TelefoneTxt, EmailTxt, ContatoTxt, TipoContaCbx, BancoTxt, AgenciaTxt, ContaTxt}, True)
        FCbxSetItem(GrupoCbx, cPFJ.Grupo)
        CadastroTxt.Text = cPFJ.Cadastro
        ' The ledger checkbox appears only when the Cadastro text yields a positive number.
        ValoresChk.Visible = FInteiro(FSoAlgarismos(CadastroTxt.Text)) > 0
        FCbxSetItem(PessoaCbx, cPFJ.Pessoa)
        CpfCnpjTxt.Text = FCpfCnpj(cPFJ.Pessoa, cPFJ.CpfCnpj, False)
        NomeTxt.Text = cPFJ.Nome
        TelefoneTxt.Text = cPFJ.Telefone
        EmailTxt.Text = cPFJ.Email
        ContatoTxt.Text = cPFJ.Contato
        AlteradoPorTxt.Text = cPFJ.AlteradoPor
        AlteradoEmTxt.Text = If(cPFJ.AlteradoEm = Nothing, "", cPFJ.AlteradoEm.ToString)
        If PodeAtivarInativarContas Or PodeExcluirContasSemLancamentos Then
            ' The account grid is loaded only for users who may change or delete accounts. Without
            ' either permission it keeps whatever rows it already had, and
            ' AtivarInativarExcluirConta hides both buttons.
            aCfjSelect(1) = String.Format(aCfjSelect(0), L, cPFJ.Cadastro)
            FDvwFill(Me, DvwContas, aCfjSelect)
        End If
        AtivarInativarExcluirConta()
        GrupoCbx.Enabled = cPFJ.StatusLeitura = 0
        PessoaCbx.Enabled = cPFJ.StatusLeitura = 0
        GravarBtn.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates the fields, checks for duplicates, then runs aPfjCfjInsertUpdate. The form resets
    ''' only when FSemErrosAlertas accepts the returned status.
    ''' </summary>
    Private Sub GravarBtn_Click(sender As Object, e As EventArgs) Handles GravarBtn.Click
        Try
            wErros = ""
            Dim wAcao = If(CadastroTxt.Text <> "NOVO", "A", "I")

            'Pessoa física/jurídica
            If Not FTxtCorretos({CpfCnpjTxt, NomeTxt, TelefoneTxt, EmailTxt, ContatoTxt, BancoTxt, AgenciaTxt, ContaTxt}, True) Then Exit Sub
            If GrupoCbx.SelectedIndex = 0 Then wErros &= "Selecione um grupo{0}"
            If PessoaCbx.SelectedIndex = 0 Then wErros &= "Selecione pessoa física ou jurídica{0}"
            If Not FSemErrosAlertas(wErros, "") Then Exit Sub
            If wAcao = "I" Then
                ' Insert mode is reached only through a CPF/CNPJ search, so wCpfCnpj still holds
                ' the searched number. The same check is repeated inside the SQL batch.
                wCadastro = FInteiro(FSqlExecuteScalar(String.Format("select top 1 PfjCadastro from TB_PFJ where PfjPessoa={0} and PfjCpfCnpj={1} order by PfjGrupo, PfjCadastro", PessoaCbx.SelectedIndex, wCpfCnpj)))
                If wCadastro > 0 Then
                    FMsg(String.Format("CPF/CNPJ já cadastrados sob número {0}", wCadastro), MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            'Contas
            If String.Format("{0} {1} {2} {3}", {"", "C", "P"}(TipoContaCbx.SelectedIndex), BancoTxt.Text, AgenciaTxt.Text, ContaTxt.Text).Trim <> "" Then
                ' A "-" is appended when the agency has no check digit, so "1234" splits into
                ' {"1234",""} and index 1 exists. "12-3-4" gives three parts and is rejected
                ' below.
                aAgencia = String.Format("{0}{1}", AgenciaTxt.Text, If(AgenciaTxt.Text.Contains("-"), "", "-")).Split("-")
                aConta = ContaTxt.Text.Split("-")
                If TipoContaCbx.SelectedIndex = 0 Then wErros &= "Selecione tipo de conta{0}"
                If Not UInt32.TryParse(BancoTxt.Text, wBanco) Then wErros &= "Código do banco incorreto{0}"
                If Not UInt32.TryParse(aAgencia(0), wAgencia) Then wErros &= "Número da agência incorreto{0}"
                If aAgencia.Count > 2 Then wErros &= "Número de agência incorreto{0}"
                If Not UInt64.TryParse(aConta(0), wConta) Then wErros &= "Número da conta incorreto{0}"
                ' The account must carry its check digit: "56789" yields one element and is
                ' rejected, while "56789-0" yields {"56789","0"}.
                If aConta.Count = 1 Then wErros &= "Informe o DV da conta{0}"
                If aConta.Count > 2 Then wErros &= "Número de conta incorreto{0}"
                If Not FSemErrosAlertas(wErros, "") Then Exit Sub
                ' The combo indexes are cast directly to the account-type and holder-type enums.
                ' Any text returned is added to the error list.
                wErros &= JalviRenFunctions.FContaValida(wBanco, wAgencia, aAgencia(1), wConta, aConta(1), CType(TipoContaCbx.SelectedIndex, JalviRenFunctions.ETipoConta), CType(PessoaCbx.SelectedIndex, JalviRenFunctions.ETipoTitular))
                If Not FSemErrosAlertas(wErros, "") Then Exit Sub
                wSelect = String.Format("declare @Qt int=0 select @Qt=count(1) from TB_CFJ where CfjBanco={0} and CfjAgencia={1} and CfjConta={2} and CfjTipoConta={3} select @Qt", wBanco, wAgencia, wConta, TipoContaCbx.SelectedIndex)
                ' The variable here receives the number of identical accounts (same bank, agency,
                ' number and type), so the message shows that count.
                wContaId = FInteiro(FSqlExecuteScalar(wSelect))
                If wContaId > 0 Then wErros &= String.Format("Conta já cadastrada ({0}){1}", wContaId, L)
                If Not FSemErrosAlertas(wErros, "") Then Exit Sub
                ' This check ignores the account type and reports the lowest Cadastro that already
                ' holds the same bank, agency and number.
                wCadastro = FInteiro(FSqlExecuteScalar(String.Format("select top 1 CfjCadastro from TB_CFJ where CfjBanco={0} and CfjAgencia={1} and CfjConta={2} order by CfjCadastro", wBanco, wAgencia, wConta)))
                If wCadastro > 0 Then
                    FMsg(String.Format("Conta já informada no cadastro número {0}", wCadastro), MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                ' Empty parts let placeholders 13–16 be filled. With no account number, the batch
                ' skips its account section.
                aAgencia = {"", ""}
                aConta = {"", ""}
            End If

            aPfjCfjInsertUpdate(1) = String.Format(aPfjCfjInsertUpdate(0),
                    vbCrLf,                 '0
                    FSqlStr(wAcao, True, ","),      '1
                    FSqlNumeric(cPFJ.Cadastro, ",", True),     '2
                    FSqlNumeric(GrupoCbx.SelectedIndex, ",", True),            '3
                    FSqlNumeric(cPFJ.Codigo, ",", True),       '4
                    FSqlNumeric(PessoaCbx.SelectedIndex, ",", True),           '5
                    FSqlNumeric(FSoAlgarismos(CpfCnpjTxt.Text), ",", True),    '6
                    FSqlStr(NomeTxt.Text, True, ","),       '7
                    FSqlStr(TelefoneTxt.Text, True, ","),   '8
                    FSqlStr(EmailTxt.Text, True, ","),      '9
                    FSqlStr(ContatoTxt.Text, True, ","),    '10
                    FSqlNumeric(TipoContaCbx.SelectedIndex, ",", True),          '11
                    FSqlNumeric(BancoTxt.Text, ",", True),             '12
                    FSqlNumeric(aAgencia(0), ",", True),               '13
                    FSqlStr(aAgencia(1), True, ","),        '14
                    FSqlNumeric(aConta(0), ",", True),                 '15
                    FSqlStr(aConta(1), True, ","),          '16
                    FSqlStr(wpLogin, True, ","))            '17
            ' The scalar is the batch's status text, either blank or the messages built in SQL.
            wStatus = FTexto(FSqlExecuteScalar(aPfjCfjInsertUpdate(1)), 0)
            If FSemErrosAlertas(wStatus, "") Then
                Inicializar()
                AcceptButton = PesquisarBtn
                GravarBtn.Enabled = False
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ImpressaoBtn_Click(sender As Object, e As EventArgs) Handles ImpressaoBtn.Click
        ' Each visible grid is printed with its own array. The search list and the ledger entries
        ' can both be printed in one click.
        If DvwPesquisa.Visible Then FDvwImpressao(Me, DvwPesquisa, aPfjSelect, Nothing, 1024, 0, "R", False)
        If DvwLancamentos.Visible Then
            aLdpLancamentos(4) =
                String.Format(
                    "Lançamentos entre {0}-{1} e {2}-{3}{4}",
                    wEmpresa, wEmpresaNome,
                    wCadastro, wCadastroNome,
                    If(DePkr.Visible Or AtePkr.Visible, String.Format("{0}", FStrPeriodo("[L]Realizados", DePkr, AtePkr)), ""))
            FDvwImpressao(Me, DvwLancamentos, aLdpLancamentos, {"data|TOTAL", "valor"}, 800, 0, "R", False)
        End If
    End Sub

    ''' <summary>
    ''' Converts a chosen PRN or TXT report, read as code page 850, into impressao.html in the same
    ''' folder, wrapped in pre blocks. It then writes impressao.bat beside it to open the page in
    ''' Chrome and runs the batch hidden without waiting.
    ''' </summary>
    Private Sub ArquivoPrnTxtBtn_Click(sender As Object, e As EventArgs) Handles ArquivoPrnTxtBtn.Click
        Try
            Ofd.CheckFileExists = True
            Ofd.CheckPathExists = True
            Ofd.Filter = "Arquivos PRN|*.prn|Arquivos TXT|*.txt"
            Ofd.FileName = ""
            Ofd.Title = "JalviRen-Escolha um arquivo PRN ou TXT"
            If Ofd.ShowDialog = DialogResult.OK Then
                Dim fi As New FileInfo(Ofd.FileName)
                Dim wHtmlArquivoNome = String.Format("{0}\impressao.html", fi.DirectoryName)
                Using reader As New StreamReader(Ofd.FileName, Encoding.GetEncoding(850))
                Using writer = New StreamWriter(wHtmlArquivoNome, False, Encoding.UTF8)
                writer.WriteLine("<!doctype=html>")
                writer.WriteLine("<html lang='pt-BR'>")
                writer.WriteLine("  <head>")
                writer.WriteLine("    <meta charset='utf-8' />")
                writer.WriteLine("    <title>impressao</title>")
                writer.WriteLine("    <style>")
                writer.WriteLine("      @charset 'UTF-8';")
                writer.WriteLine("      @page    {margin: 1cm;}")
                writer.WriteLine("      .FF      {page-break-after:always;}")
                writer.WriteLine("    </style>")
                writer.WriteLine("  </head>")
                writer.WriteLine("  <body>")
                writer.WriteLine("    <pre>")
                Dim wLine As String
                Do While Not reader.EndOfStream
                    wLine = reader.ReadLine().Replace("─", "-")
                    ' Replacement happens only when the character appears doubled, treating the
                    ' line as a ruled separator. A single occurrence inside normal text is kept.
                    If wLine.Contains("ÏÏ") Then wLine = wLine.Replace("Ï", "=")
                    If wLine.Contains("▀▀") Then wLine = wLine.Replace("▀", "=")
                    ' A form feed or the declaration title starts a new printed page: the pre
                    ' block is closed, an h6 with the page-break class is written, and the block
                    ' is reopened before the line itself.
                    If wLine.Contains("DECLARAÇÃO DE RETENÇÃO DE IMPOSTOS/CONTRIBUIÇÕES") Or wLine.Contains(Chr(12)) Then
                        writer.WriteLine("    </pre>")
                        writer.WriteLine(String.Format("    <h6 class='FF' style='float: left;'></h6>{0}", L))
                        writer.WriteLine("    <pre>")
                        writer.WriteLine(wLine)
                    Else
                        writer.WriteLine(wLine)
                    End If
                Loop
                writer.WriteLine("    </pre>")
                writer.WriteLine("  </body>")
                writer.WriteLine("</html>")
                writer.Flush()
                writer.Close()
                reader.Close()
                End Using
                End Using
                Dim wCmd = String.Format("{0}\impressao.bat", fi.DirectoryName)
                Dim wWebScript = String.Format("@echo off{0}cmd.exe /c start chrome.exe ""{1}""{2}", L, wHtmlArquivoNome, L)
                File.WriteAllText(wCmd, wWebScript)
                FMsg("Arquivo IMPRESSAO.HTML gerado com sucesso", MessageBoxIcon.Exclamation)
                Shell("""" & wCmd & """", AppWinStyle.Hide, False)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwContas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContas.CellClick
        AtivarInativarExcluirConta()
    End Sub

    Private Sub DeLbl_Click(sender As Object, e As EventArgs) Handles DeLbl.Click
        DePkr.Visible = Not DePkr.Visible
    End Sub

    Private Sub DePkr_ValueChanged(sender As Object, e As EventArgs) Handles DePkr.ValueChanged
        ' 1 January of a past year selects that whole year, with Ate set to 31/12. Any other date
        ' selects through the end of DePkr's month: 10 April gives 1 April, then 1 May, then 30
        ' April.
        If DePkr.Value.Day = 1 And DePkr.Value.Month = 1 And DePkr.Value.Year < Now.Date.Year Then
            AtePkr.Value = String.Format("31/12/{0}", DePkr.Value.Year)
        Else
            AtePkr.Value = String.Format("{0}", DePkr.Value.AddDays(-DePkr.Value.Day + 1).AddMonths(1).AddDays(-1))
        End If
    End Sub

    Private Sub AteLbl_Click(sender As Object, e As EventArgs) Handles AteLbl.Click
        AtePkr.Visible = Not AtePkr.Visible
    End Sub

    ''' <summary>
    ''' When checked, the summary and entry grids take the places of the account and search grids,
    ''' and the period pickers are frozen. When unchecked, both grids are cleared and the earlier
    ''' ones reappear if they have rows. A summary that does not fill unchecks the box again.
    ''' </summary>
    Private Sub ValoresChk_CheckedChanged(sender As Object, e As EventArgs) Handles ValoresChk.CheckedChanged
        Try
            If ValoresChk.Checked Then
                DeLbl.Enabled = False
                DePkr.Enabled = False
                AteLbl.Enabled = False
                AtePkr.Enabled = False
                DvwResumo.Location = DvwContas.Location
                DvwResumo.Size = DvwContas.Size
                DvwLancamentos.Location = DvwPesquisa.Location
                DvwLancamentos.Size = DvwPesquisa.Size
                wCadastro = FInteiro(FSoAlgarismos(CadastroTxt.Text))
                aLdpResumo(1) = String.Format(aLdpResumo(0), vbCrLf, FSqlNumeric(wCadastro, ",", True), FPkrPeriodo("LdpData", DePkr, AtePkr, True, False))
                If FDvwFill(Me, DvwResumo, aLdpResumo) Then
                    DvwContas.Visible = False
                    DvwPesquisa.Visible = False
                    ' With only one company in the summary, its entries are shown without a
                    ' double-click.
                    If DvwResumo.Rows.Count = 1 Then ExibirLancamentos(0)
                Else
                    ValoresChk.Checked = False
                End If
            Else
                FDvwClear({DvwResumo, DvwLancamentos})
                DvwContas.Visible = DvwContas.Rows.Count > 0
                DvwPesquisa.Visible = DvwPesquisa.Rows.Count > 0
                DeLbl.Enabled = True
                DePkr.Enabled = True
                AteLbl.Enabled = True
                AtePkr.Enabled = True
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub DvwResumo_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwResumo.CellDoubleClick
        ExibirLancamentos(e.RowIndex)
    End Sub
    Private Sub ExibirLancamentos(wRowIndex As Integer)
        Try
            If wRowIndex >= 0 Then
                ' The company and record values are kept in fields so that ImpressaoBtn_Click can
                ' build the print heading from them later.
                wEmpresa = FInteiro(DvwResumo.Item("emp", wRowIndex).Value)
                wEmpresaNome = FTexto(DvwResumo.Item("nome", wRowIndex).Value, 0)
                wCadastro = FInteiro(CadastroTxt.Text)
                wCadastroNome = NomeTxt.Text

                aLdpLancamentos(1) = String.Format(aLdpLancamentos(0), vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wCadastro, ",", True), FPkrPeriodo("LdpData", DePkr, AtePkr, True, False))
                FDvwFill(Me, DvwLancamentos, aLdpLancamentos)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the account buttons in step with the grid. A single row is selected automatically, and
    ''' any selection other than exactly one row is cleared. The state button's caption and colour
    ''' then follow that row's "sit" value.
    ''' </summary>
    Private Sub AtivarInativarExcluirConta()
        Try
            SituacaoContaBtn.Visible = DvwContas.Rows.Count > 0 And PodeAtivarInativarContas
            ExcluirContaBtn.Visible = DvwContas.Rows.Count > 0 And PodeExcluirContasSemLancamentos
            If DvwContas.Rows.Count = 1 Then DvwContas.Rows(0).Selected = True
            If DvwContas.SelectedRows.Count <> 1 Then DvwContas.ClearSelection()
            If DvwContas.SelectedRows.Count = 1 Then
                SituacaoContaBtn.Text = If(FTexto(DvwContas.SelectedRows(0).Cells("sit").Value, 0) = "A", "INATIVAR conta", "ATIVAR conta")
                If SituacaoContaBtn.Text = "ATIVAR conta" Then SituacaoContaBtn.ForeColor = Color.Blue
                If SituacaoContaBtn.Text = "INATIVAR conta" Then SituacaoContaBtn.ForeColor = Color.Red
                SituacaoContaBtn.Enabled = PodeAtivarInativarContas
                ExcluirContaBtn.Enabled = PodeExcluirContasSemLancamentos
            Else
                SituacaoContaBtn.Text = "Selecione uma conta"
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub SituacaoContaBtn_Click(sender As Object, e As EventArgs) Handles SituacaoContaBtn.Click
        Try
            ' With a single account, it is selected automatically so no click is needed.
            If DvwContas.Rows.Count = 1 Then FDvwSelectAll(DvwContas)
            If DvwContas.SelectedRows.Count = 0 Then
                FMsg("Selecione uma conta", MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf DvwContas.SelectedRows.Count > 1 Then
                FMsg("Selecione uma conta por vez", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim wConta As Integer = FInteiro(DvwContas.SelectedRows(0).Cells("ID").Value)
            Dim wSituacao As Char = FTexto(DvwContas.SelectedRows(0).Cells("sit").Value, 0)
            ' "A" means stored situação 1 and moves to 2; anything else is sent as 2 and moves to
            ' 1. For example, "I" gives De=2 and Para=1, and the batch refuses if the stored value
            ' is not 2.
            Dim wSituacaoDe As Byte = If(wSituacao = "A", 1, 2)
            Dim wSituacaoPara As Byte = If(wSituacao = "A", 2, 1)
            If wConta > 0 Then
                aCfjUpdate(1) = String.Format(aCfjUpdate(0),
                        vbCrLf,                 '0
                        FSqlNumeric(wConta, ",", True),                '1
                        FSqlNumeric(wSituacaoDe, ",", True),           '2
                        FSqlNumeric(wSituacaoPara, ",", True),         '3
                        FSqlStr(wpLogin, True, ","))   '4
                wStatus = FTexto(FSqlExecuteScalar(aCfjUpdate(1)), 0)
                If FSemErrosAlertas(wStatus, "") Then
                    ' The grid reloads with aCfjSelect(1) as last filled by ExibirDados, that is,
                    ' the same record.
                    FDvwFill(Me, DvwContas, aCfjSelect)
                    AtivarInativarExcluirConta()
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ExcluirContaBtn_Click(sender As Object, e As EventArgs) Handles ExcluirContaBtn.Click
        Try
            If DvwContas.Rows.Count = 1 Then FDvwSelectAll(DvwContas)
            If DvwContas.SelectedRows.Count = 0 Then
                FMsg("Selecione a conta a ser excluída", MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf DvwContas.SelectedRows.Count > 1 Then
                FMsg("Selecione uma conta por vez", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim wConta As Integer = FInteiro(DvwContas.SelectedRows(0).Cells("ID").Value)
            If wConta > 0 Then
                aCfjDelete(1) = String.Format(aCfjDelete(0), vbCrLf, FSqlNumeric(wConta, ",", True))
                ' The result is blank after a deletion, or a message explaining why nothing was
                ' deleted.
                wStatus = FSqlExecuteScalar(aCfjDelete(1))
                If FSemErrosAlertas(wStatus, "") Then
                    If DvwContas.Rows.Count = 1 Then
                        DvwContas.Visible = False
                        ExcluirContaBtn.Visible = False
                    Else
                        ' Instead of reloading, the deleted row's cells are blanked in place so
                        ' the grid keeps its other rows.
                        For Each wCedll As DataGridViewCell In DvwContas.SelectedRows(0).Cells
                            DvwContas(wCedll.ColumnIndex, wCedll.RowIndex).Value = DBNull.Value
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMPFJI2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Uses the directory name obtained by FFrmLoadWLS when the form loaded.
        FFrmSaveWLS(Me, wDirectoryName)
    End Sub

    ''' <summary>
    ''' Each press steps back one level: it leaves the ledger view, then returns to search mode from
    ''' a shown or new record, and finally closes the form. As CancelButton, Escape follows the same
    ''' path.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If ValoresChk.Checked And DvwPesquisa.Rows.Count > 0 Then
            ValoresChk.Checked = False
        Else
            If DvwPesquisa.Visible Or CadastroTxt.Text = "NOVO" Then
                Inicializar()
            Else
                Me.Close()
            End If
        End If
    End Sub
End Class
