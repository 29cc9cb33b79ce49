''' <summary>
''' Maps one TB_DBT installment row to properties and holds the SQL that reads, inserts, reschedules
''' and settles such rows. The loading constructor fills the properties from a matching row and
''' records the outcome in StatusLeitura. Incluir writes the properties back as a new row, and both
''' run on the shared JalviRenSql.Connection. AlterarVencimento works only from its arguments: it
''' prompts for a new due date, then updates the row in one server-side batch and returns that
''' batch's status text. FDbtFtrFtmBaixa executes nothing; it returns a transactional T-SQL template
''' whose placeholders the caller fills with String.Format before running it.
''' </summary>
Public Class DBT
    ''' <summary>DbtTipo: 1 client invoice (TB_FTR), 2 the driver's slip (TB_FTM).</summary>
    Public Enum ETipo
        Fatura = 1
        Cliente = 2
    End Enum
    ''' <summary>DbtSituacao: 1 open, 2 paid, 7 loss.</summary>
    Public Enum ESituacao
        Aberto = 1
        Pago = 2
        Perda = 7
    End Enum
    Public Property Empresa As Integer
    ''' <summary>
    ''' Holds an ETipo value as a plain Integer; the settlement batch treats 1 as a TB_FTR invoice
    ''' and any other value as a TB_FTM slip.
    ''' </summary>
    Public Property Tipo As Integer
    Public Property Conta As Integer
    Public Property Documento As Integer
    Public Property Parcela As Integer
    Public Property Parcelas As Integer
    Public Property Vencimento As Date
    Public Property VrDebito As Decimal
    Public Property VrDesconto As Decimal
    Public Property Pagamento As Date
    Public Property VrPagamento As Decimal
    Public Property CtaConta As Integer
    Public Property NumBoleto As Long
    Public Property NumRemessa As Integer
    Public Property NossoNumero As String
    ''' <summary>
    ''' Holds an ESituacao value; settlement only looks up rows at 1 and moves them to 2.
    ''' </summary>
    Public Property Situacao As Integer
    Public Property Acordo As Integer
    Public Property VrAcordo As Decimal
    Public Property DtHrAlt As Date
    Public Property UsuarioAlt As String
    Public Property StatusEnvioEmail As String
    Public Property DiasAtraso As Integer
    Public Property VrMultaMora As Decimal
    Public Property VrDiferenca As Decimal
    Public Property PcDiferenca As Decimal
    Public Property Obs As String
    Public Property DtHrPgt As Date
    Public Property UsuarioPgt As String
    Public Property Credito As Date
    Public Property FormaPagamento As Integer
    Public Property Carteira As Short
    Public Property NaoCobrar As Boolean
    Public Property Deposito As Integer
    Public Property LiberadoRemessa As Boolean
    Public Property LiberadoPor As String
    Public Property LiberadoEm As Date
    Public Property Registrado As Boolean
    Public Property Rejeitado As Boolean
    Public Property Protestado As Boolean
    Public Property Ocorrencia As Integer
    Public Property Rejeicoes As String
    Public Property Alterado As Boolean
    Public Property DtRepasse As Date
    Public Property SituacaoWeb As Byte
    ''' <summary>
    ''' Set to 1 by the loading constructor when a row was found and to 0 otherwise; nothing else in
    ''' this class changes it.
    ''' </summary>
    Public Property StatusLeitura As Integer
    Public Property NovoVencimento As Date


    Public Sub New()
        ' Marks a blank object as not read, the same state the loading constructor leaves on a
        ' miss.
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Loads the installment of the given company, type, document and parcela (0: any). Callers
    ''' must test StatusLeitura, because on a miss every property keeps its default value.
    ''' </summary>
    Public Sub New(wEmpresa As Integer, wTipo As Integer, wDocumento As Integer, Optional wParcela As Integer = 0)
        Dim wCommand As String

        ' The arguments are Integers, so formatting them yields plain numbers. With wParcela 0 the
        ' {3}=0 term is true and any parcela matches; with no order by, the row loaded is
        ' whichever the reader returns first.
        wCommand = String.Format("select * from TB_DBT where DbtEmpresa={0} and DbtTipo={1} and DbtDocumento={2} and (DbtParcela={3} or {3}=0)", wEmpresa, wTipo, wDocumento, wParcela)
        Using JalviRenCmd As New SqlClient.SqlCommand(wCommand, JalviRenSql.Connection)
            ' The reader is disposed before the constructor returns, which frees the shared
            ' connection for the next command.
            Using JalviRenDtr As SqlClient.SqlDataReader = JalviRenCmd.ExecuteReader
                If JalviRenDtr.Read Then
                    Empresa = FInteiro(JalviRenDtr("DbtEmpresa"))
                    Tipo = FInteiro(JalviRenDtr("DbtTipo"))
                    Conta = FInteiro(JalviRenDtr("DbtConta"))
                    Documento = FInteiro(JalviRenDtr("DbtDocumento"))
                    Parcela = FInteiro(JalviRenDtr("DbtParcela"))
                    Parcelas = FInteiro(JalviRenDtr("DbtParcelas"))
                    Vencimento = FData(JalviRenDtr("DbtVencimento"))
                    VrDebito = Fdecimal(JalviRenDtr("DbtVrDebito"))
                    VrDesconto = Fdecimal(JalviRenDtr("DbtVrDesconto"))
                    Pagamento = FData(JalviRenDtr("DbtPagamento"), True)
                    VrPagamento = Fdecimal(JalviRenDtr("DbtVrPagamento"))
                    CtaConta = FInteiro(JalviRenDtr("DbtCtaConta"))
                    NumBoleto = FInteiro(JalviRenDtr("DbtNumBoleto"))
                    NumRemessa = FInteiro(JalviRenDtr("DbtNumRemessa"))
                    NossoNumero = FTexto(JalviRenDtr("DbtNossoNumero"), 0)
                    Situacao = FInteiro(JalviRenDtr("DbtSituacao"))
                    Acordo = FInteiro(JalviRenDtr("DbtAcordo"))
                    VrAcordo = Fdecimal(JalviRenDtr("DbtVrAcordo"))
                    DtHrAlt = FData(JalviRenDtr("DbtDtHrAlt"))
                    UsuarioAlt = FTexto(JalviRenDtr("DbtUsuarioAlt"), 0)
                    StatusEnvioEmail = FTexto(JalviRenDtr("DbtStatusEnvioEmail"), 0)
                    DiasAtraso = FInteiro(JalviRenDtr("DbtDiasAtraso"))
                    VrMultaMora = Fdecimal(JalviRenDtr("DbtVrMultaMora"))
                    VrDiferenca = Fdecimal(JalviRenDtr("DbtVrDiferenca"))
                    PcDiferenca = Fdecimal(JalviRenDtr("DbtPcDiferenca"))
                    Obs = FTexto(JalviRenDtr("DbtObs"), 0)
                    DtHrPgt = FData(JalviRenDtr("DbtDtHrPgt"), True)
                    UsuarioPgt = FTexto(JalviRenDtr("DbtUsuarioPgt"), 0)
                    Credito = FData(JalviRenDtr("DbtCredito"), True)
                    FormaPagamento = FInteiro(JalviRenDtr("DbtFormaPagamento"))
                    Carteira = FInteiro(JalviRenDtr("DbtCarteira"))
                    NaoCobrar = FBoolean(JalviRenDtr("DbtNaoCobrar"))
                    Deposito = FInteiro(JalviRenDtr("DbtDeposito"))
                    LiberadoRemessa = FBoolean(JalviRenDtr("DbtLiberadoRemessa"))
                    LiberadoPor = FTexto(JalviRenDtr("DbtLiberadoPor"), 0)
                    LiberadoEm = FDataHora(JalviRenDtr("DbtLiberadoEm"), True)
                    Registrado = FBoolean(JalviRenDtr("DbtRegistrado"))
                    Rejeitado = FBoolean(JalviRenDtr("DbtRejeitado"))
                    Protestado = FBoolean(JalviRenDtr("DbtProtestado"))
                    Ocorrencia = FInteiro(JalviRenDtr("DbtOcorrencia"))
                    Rejeicoes = FTexto(JalviRenDtr("DbtRejeicoes"), 0)
                    Alterado = FBoolean(JalviRenDtr("DbtAlterado"))
                    DtRepasse = FData(JalviRenDtr("DbtDtRepasse"), True)
                    SituacaoWeb = FInteiro(JalviRenDtr("DbtSituacaoWeb"))
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub

    Public Sub Incluir()
        Dim JalviRenCmm, wCommand As String

        ' The template puts no commas between the value placeholders, so the separators must come
        ' from the text the FSql helpers return; {0} is only a line break. DbtDtHrAlt is filled by
        ' the server with SysDateTime(), so the DtHrAlt property is not written.
        JalviRenCmm = "insert TB_DBT (DbtEmpresa, DbtTipo, DbtConta, DbtDocumento, DbtParcela, DbtParcelas, DbtVencimento, DbtVrDebito, DbtVrDesconto,{0}" _
                    & "       DbtPagamento, DbtVrPagamento, DbtCtaConta, DbtNumBoleto, DbtNumRemessa, DbtNossoNumero, DbtSituacao, DbtAcordo, DbtVrAcordo,{0}" _
                    & "       DbtUsuarioAlt, DbtStatusEnvioEmail, DbtDtHrAlt) values{0}" _
                    & "      ({1} {2} {3} {4} {5} {6} {7} {8} {9}{0}" _
                    & "       {10} {11} {12} {13} {14} {15} {16} {17} {18}{0}" _
                    & "       {19} {20} SysDateTime())"

        ' Only the properties listed in the insert are stored; the other columns, such as credit
        ' date, late fee or the paid-by user, are left to the table's defaults until the
        ' settlement batch writes them.
        wCommand = String.Format(JalviRenCmm, vbNewLine, FSqlNumeric(Empresa), FSqlNumeric(Tipo), FSqlNumeric(Conta), FSqlNumeric(Documento), FSqlNumeric(Parcela, ",", False), FSqlNumeric(Parcelas, ",", False), FSqlDtHr(Vencimento, False), FSqlNumeric(VrDebito, ",", False), FSqlNumeric(VrDesconto),
                                        FSqlDtHr(Pagamento, False), FSqlNumeric(VrPagamento), FSqlNumeric(CtaConta), FSqlNumeric(NumBoleto), FSqlNumeric(NumRemessa), FSqlStr(NossoNumero), FSqlNumeric(Situacao), FSqlNumeric(Acordo), FSqlNumeric(VrAcordo),
                                        FSqlStr(UsuarioAlt), FSqlStr(StatusEnvioEmail))

        Using JalviRenCmd As New SqlClient.SqlCommand(wCommand, JalviRenSql.Connection)
            JalviRenCmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Lets the user move the due date of the installment named by the arguments. Returns the
    ''' batch's status: 'ok', one of three refusal messages, or an empty string when the prompt is
    ''' left empty. It reads no properties of the instance.
    ''' </summary>
    Public Function AlterarVencimento(wEmpresa As Integer, wDocumento As Integer, wVencimentoAtual As Date) As String
        Dim wDBT As String = "", JalviRenStr2 As String, wNovoVencimento As String

        ' Seeding with the current date makes the string non-empty, so the loop runs at least
        ' once; it ends only on an empty prompt or after the batch runs.
        wNovoVencimento = wVencimentoAtual.ToShortDateString
        Do While wNovoVencimento <> ""
            ' Each pass restarts the prompt at the current due date, discarding the rejected
            ' entry.
            wNovoVencimento = wVencimentoAtual.ToShortDateString
            wNovoVencimento = InputBox("Novo vencimento:", wpProjeto, wNovoVencimento)
            If wNovoVencimento <> "" Then
                wNovoVencimento = FCompletarData(wNovoVencimento)
                ' TryParse writes into a throwaway literal, so only its success counts, and text
                ' with a colon is refused so a time cannot slip in; either failure silently
                ' prompts again.
                If Date.TryParse(wNovoVencimento, #1/1/2000#) And Not wNovoVencimento.Contains(":") Then
                    ' Compares the text with a Date by implicit conversion; an unchanged date just
                    ' prompts again.
                    If wNovoVencimento <> wVencimentoAtual Then
                        ' The limit holds in both directions and includes 90: a date 90 days later
                        ' passes, while 91 days later or earlier raises the alert and prompts
                        ' again.
                        If Math.Abs(DateDiff(DateInterval.Day, wVencimentoAtual, CDate(wNovoVencimento))) <= 90 Then
                            ' The default button is No, so pressing Enter declines, and declining
                            ' returns to the prompt.
                            If FYesNo(String.Format("Quer realmente prorrogar o vencimento para {0}?", wNovoVencimento), MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                ' The checks and the update run in one batch on the server. The
                                ' installment is found by company, document and current due date
                                ' across all types, and it must be unique and unpaid. For example,
                                ' two parcelas of one document due on the same day yield 'Mais de
                                ' um título encontrado' and change nothing. On success DbtAlterado
                                ' is set to 1.
                                JalviRenStr2 = "declare @Empresa         tinyint={1}{0}" _
                                                & "        @Documento       int={2}{0}" _
                                                & "        @VencimentoAtual date={3}{0}" _
                                                & "        @NovoVencimento  date={4}{0}" _
                                                & "        @QtTitulos       int,{0}" _
                                                & "        @VrPagamento     numeric(12,2),        @Status          varchar(max){0}{0}" _
                                                & "select @QtTitulos=count(1), @VrPagamento=sum(IsNull(DbtVrPagamento,0)) from TB_DBT where DbtEmpresa=@Empresa and DbtDocumento=@Documento and DbtVencimento=@VencimentoAtual{0}{0}" _
                                                & "if @QtTitulos=0{0}" _
                                                & "    set @Status='Título não encontrado'{0}" _
                                                & "else{0}" _
                                                & "    if @QtTitulos>1{0}" _
                                                & "        set @Status='Mais de um título encontrado'{0}" _
                                                & "    else{0}" _
                                                & "        if @VrPagamento>0{0}" _
                                                & "            set @Status='Título já pago'{0}" _
                                                & "        else            begin{0}" _
                                                & "                update TB_DBT set DbtVencimento=@NovoVencimento, DbtAlterado=1 where DbtEmpresa=@Empresa and DbtDocumento=@Documento and DbtVencimento=@VencimentoAtual{0}" _
                                                & "                set @Status='ok'{0}" _
                                                & "            end{0}{0}" _
                                                & "select @Status[status]"
                                Using JalviRenCmd As New SqlClient.SqlCommand(String.Format(JalviRenStr2, vbNewLine, FSqlNumeric(wEmpresa), FSqlNumeric(wDocumento), FSqlDtHr(wVencimentoAtual, False), FSqlDtHr(wNovoVencimento)), JalviRenSql.Connection)
                                    ' ExecuteScalar returns the single status column of the final
                                    ' select, converted to String.
                                    wDBT = JalviRenCmd.ExecuteScalar
                                End Using
                                ' Leaves the loop after any batch result, including a refusal, so
                                ' the caller must check the returned text.
                                Exit Do
                            End If
                        Else
                            FSemErrosAlertas("Variação do venciento maior que 90 dias")
                        End If
                    End If
                End If
            End If
        Loop

        AlterarVencimento = wDBT
    End Function

    ''' <summary>
    ''' Returns text only. The caller fills {0} with a line break and {1} to {15} with SQL literals
    ''' in the order of the declarations. Running the batch yields a one-column select holding 'OK'
    ''' or a message.
    ''' </summary>
    Public Shared Function FDbtFtrFtmBaixa() As String
        Dim wCommand As String

        ' The batch picks the newest open row of the type and document, by invoice date for type 1
        ' and by slip change time otherwise, and takes that row's company in place of {1}. With no
        ' open row, @Situacao stays null and the not-found message is returned and committed.
        ' Otherwise every open row of that company, type and document becomes paid, and any excess
        ' over the debt is stored as a late fee (debt 100 and payment 103 give 3; payment 95 gives
        ' 0). The payment is then added to the invoice or slip.
        wCommand = "begin try{0}" _
                 & "  begin tran{0}" _
                 & "    declare @Empresa        tinyint={1}{0}" _
                 & "            @Tipo           tinyint={2}{0}" _
                 & "            @Conta          int={3}{0}" _
                 & "            @Documento      int={4}{0}" _
                 & "            @Pagamento      date={5}{0}" _
                 & "            @Credito        date={6}{0}" _
                 & "            @VrPagamento    numeric(12,2)={7}{0}" _
                 & "            @FormaPagamento tinyint={8}{0}" _
                 & "            @DiasAtraso     smallint={9}{0}" _
                 & "            @VrDiferenca    numeric(12,2)={10}{0}" _
                 & "            @PcDiferenca    numeric(12,2)={11}{0}" _
                 & "            @Obs            varchar(max)={12}{0}" _
                 & "            @UsuarioPgt     varchar(50)={13}{0}" _
                 & "            @Ocorrencia     tinyint={14}{0}" _
                 & "            @Rejeicoes      varchar(10)={15}{0}" _
                 & "            @VrDebito       numeric(12,2),{0}" _
                 & "            @Situacao       tinyint,{0}" _
                 & "            @VrDesconto     numeric(12,2)=0,{0}" _
                 & "            @VrMultaMora    numeric(12,2)=0,{0}" _
                 & "            @Status         varchar(max){0}{0}" _
                 & "    if @Tipo=1{0}" _
                 & "        select top 1 @Empresa=DbtEmpresa, @VrDebito=IsNull(DbtVrDebito,0), @Situacao=DbtSituacao from TB_DBT{0}" _
                 & "               left join TB_FTR on FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{0}" _
                 & "               where DbtTipo=@Tipo and DbtDocumento=@Documento and DbtSituacao=1{0}" _
                 & "               order by FtrFaturamento desc{0}{0}" _
                 & "    else{0}" _
                 & "        select top 1 @Empresa=DbtEmpresa, @VrDebito=IsNull(DbtVrDebito,0), @Situacao=DbtSituacao from TB_DBT{0}" _
                 & "               left join TB_FTM on FtmEmpresa=DbtEmpresa and FtmNumero=DbtDocumento{0}" _
                 & "               where DbtTipo=@Tipo and DbtDocumento=@Documento and DbtSituacao=1{0}" _
                 & "               order by FtmDthrAlt desc{0}{0}" _
                 & "    if @Situacao=1{0}" _
                 & "        begin{0}" _
                 & "            if @VrPagamento<=@VrDebito set @VrDesconto=@VrDebito-@VrPagamento else set @VrMultaMora=@VrPagamento-@VrDebito{0}" _
                 & "            update TB_DBT set DbtConta=@Conta, DbtPagamento=@Pagamento, DbtCredito=@Credito, DbtVrPagamento=@VrPagamento, DbtFormaPagamento=@FormaPagamento, DbtCtaConta=@Conta,{0}" _
                 & "                              DbtSituacao=2, DbtDiasAtraso=@DiasAtraso, DbtVrMultaMora=@VrMultaMora, DbtVrDiferenca=@VrDiferenca, DbtPcDiferenca=@PcDiferenca, DbtObs=@Obs,{0}" _
                 & "                              DbtDtHrPgt=SysDateTime(), DbtUsuarioPgt=@UsuarioPgt, DbtOcorrencia=@Ocorrencia, DbtRejeicoes=@Rejeicoes{0}" _
                 & "                              where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtSituacao=1{0}" _
                 & "            if @Tipo=1{0}" _
                 & "                begin{0}" _
                 & "                    update TB_FTR set FtrVrPagamento=IsNull(FtrVrPagamento,0)+@VrPagamento, FtrPrevia=null where FtrEmpresa=@Empresa and FtrFatura=@Documento{0}" _
                 & "                    update TB_FTR set FtrPagamento=@Pagamento where FtrEmpresa=@Empresa and FtrFatura=@Documento and FtrVrLiquido=@VrDebito{0}" _
                 & "                end{0}" _
                 & "            else{0}" _
                 & "                begin{0}" _
                 & "                    update TB_FTM set FtmVrPagamento=IsNull(FtmVrPagamento,0)+@VrPagamento where FtmEmpresa=@Empresa and FtmNumero=@Documento{0}" _
                 & "                end{0}" _
                 & "            select 'OK'{0}" _
                 & "        end{0}" _
                 & "    else{0}" _
                 & "        select 'Não foi encontrada fatura em aberto com este número'{0}" _
                 & "    commit tran{0}" _
                 & "end try{0}" _
                 & "begin catch{0}" _
                 & "  rollback tran{0}" _
                 & "  select 'Não foi possível realizar a baixa'{0}" _
                 & "end catch{0}"

        ' Any error inside the try rolls the transaction back and returns the failure message, so
        ' only 'OK' signals a completed settlement; the invoice's payment date is set only when
        ' its net value equals the installment's debt.
        FDbtFtrFtmBaixa = wCommand
    End Function
End Class
