''' <summary>
''' One ledger entry of TB_LDP (payments, credits and debits of drivers, cash book, bank
''' remittances). CtaConta is the debited account and ContaId the payee's account (TB_CFJ).
''' </summary>
Public Class LDP
    ''' <summary>
    ''' LdpSituacao. SituacaoCbx lists taLdpSituacao, so a combo index is a situation.
    ''' </summary>
    Public Enum ELdpSituacao
        ''' <summary>
        ''' Selecione is index 0. It shows "" in aLdpSituacao and "Selecione" in taLdpSituacao.
        ''' </summary>
        Selecione = 0
        Pendente = 1
        Liberado = 2
        ''' <summary>
        ''' Liberado_Pagto is a second name for 2, so comparisons treat it like Liberado. Turning
        ''' the value 2 back into a name with ToString may give either name.
        ''' </summary>
        Liberado_Pagto = 2
        ''' <summary>
        ''' GerarRemessa, AGerarRemessa and GerandoRemessa all equal 3, so each of them indexes the
        ''' same text, "Gerar remessa".
        ''' </summary>
        GerarRemessa = 3
        AGerarRemessa = 3
        GerandoRemessa = 3
        AguardandoRetorno = 4
        RejeitadoLiberar = 5
        AguardandoPagamento = 6
        Pago = 7
        ''' <summary>
        ''' 8 is the highest value and the last index of the arrays below. A new situation needs a
        ''' text at the same index in both aLdpSituacao and aLdpSituacaoPlural, or indexing with it
        ''' goes out of range.
        ''' </summary>
        RejeitadoExcluir = 8
    End Enum
    ''' <summary>Indexed by ELdpSituacao.</summary>
    Public Shared aLdpSituacao As String() = {"", "Pendente", "Liberado", "Gerar remessa", "Aguardando retorno", "Rejeitado", "Aguardando pagamento", "Pago", "Rejeitado (excluir)"}
    ''' <summary>
    ''' Uses the same index as aLdpSituacao, giving the plural form for counts. For example,
    ''' ELdpSituacao.Pago (7) gives "pagos".
    ''' </summary>
    Public Shared aLdpSituacaoPlural As String() = {"", "pendentes", "liberados", "a gerar remessa", "aguardando retorno", "rejeitados", "aguardando pagamento", "pagos", "rejeitados (excluir)"}
    ''' <summary>
    ''' Built from aLdpSituacao, which must stay declared above it because shared initializers run
    ''' in declaration order. Index 4 becomes "4-Aguardando retorno" and index 0 becomes
    ''' "Selecione", so a combo's SelectedIndex equals the ELdpSituacao value.
    ''' </summary>
    Public Shared taLdpSituacao As String() = aLdpSituacao.Select(Function(s, i) If(i = 0, "Selecione", $"{i}-{s}")).ToArray

    ''' <summary>
    ''' Identity key, filled by the reading constructor or, after Incluir, by scope_identity().
    ''' </summary>
    Public Property Lancamento As Integer
    Public Property Deposito As Integer
    Public Property Data As Date
    Public Property Valor As Decimal
    Public Property Historico As Integer
    Public Property Descricao As String = ""
    Public Property CtaConta As Integer
    Public Property ContaId As Integer
    Public Property Matricula As Integer
    Public Property Prefixo As Integer
    Public Property Empresa As Integer
    Public Property Cadastro As Integer
    ''' <summary>
    ''' Holds an ELdpSituacao value as an Integer; Incluir writes 0 as NULL.
    ''' </summary>
    Public Property Situacao As Integer
    Public Property TipoPix As Integer
    Public Property TipoAplicacao As Integer
    Public Property GrupoId As Integer
    Public Property GrupoIdContabil As Integer
    Public Property NrFechamento As Integer
    Public Property Diversos As String = ""
    Public Property ExclusaoAdm As Boolean
    Public Property Remessa As Integer
    Public Property Pagamento As Date
    Public Property LancadoPor As String = ""
    Public Property LancadoEm As Date
    Public Property LiberadoPor As String = ""
    Public Property PagoPor As String = ""
    ''' <summary>
    ''' Incluir does not send this value. LdpPagoEm gets the server time when PagoPor is not blank
    ''' and NULL otherwise. LdpLiberadoEm, which has no property here, follows LiberadoPor the same
    ''' way.
    ''' </summary>
    Public Property PagoEm As Date
    ''' <summary>1 when the entry was read, 0 otherwise.</summary>
    Public Property StatusLeitura As Integer

    ''' <summary>
    ''' Creates an empty entry for Incluir: numbers are 0, dates Date.MinValue and the initialized
    ''' texts "", and FSqlParametro writes each of these as NULL.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Reads one row by key on the shared connection, which must already be open because
    ''' ExecuteReader does not open it. A missing row leaves every property at its default and
    ''' StatusLeitura at 0.
    ''' </summary>
    Public Sub New(wLancamento As Integer)
        Using cmd As New SqlClient.SqlCommand("select * from TB_LDP where LdpLancamento=@Lancamento", JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Lancamento", wLancamento)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    Lancamento = FInteiro(dr("LdpLancamento"))
                    Deposito = FInteiro(dr("LdpDeposito"))
                    Data = FData(dr("LdpData"), True)
                    Valor = Fdecimal(dr("LdpValor"))
                    Historico = FInteiro(dr("LdpHistorico"))
                    Descricao = FTexto(dr("LdpDescricao"), 0)
                    CtaConta = FInteiro(dr("LdpCtaConta"))
                    ContaId = FInteiro(dr("LdpContaId"))
                    Matricula = FInteiro(dr("LdpMatricula"))
                    Prefixo = FInteiro(dr("LdpPrefixo"))
                    Empresa = FInteiro(dr("LdpEmpresa"))
                    Cadastro = FInteiro(dr("LdpCadastro"))
                    Situacao = FInteiro(dr("LdpSituacao"))
                    TipoPix = FInteiro(dr("LdpTipoPix"))
                    TipoAplicacao = FInteiro(dr("LdpTipoAplicacao"))
                    GrupoId = FInteiro(dr("LdpGrupoId"))
                    GrupoIdContabil = FInteiro(dr("LdpGrupoIdContabil"))
                    NrFechamento = FInteiro(dr("LdpNrFechamento"))
                    Diversos = FTexto(dr("LdpDiversos"), 0)
                    ExclusaoAdm = FBoolean(dr("LdpExclusaoAdm"))
                    Remessa = FInteiro(dr("LdpRemessa"))
                    Pagamento = FData(dr("LdpPagamento"), True)
                    LancadoPor = FTexto(dr("LdpLancadoPor"), 0)
                    LancadoEm = FDataHora(dr("LdpLancadoEm"), True)
                    LiberadoPor = FTexto(dr("LdpLiberadoPor"), 0)
                    PagoPor = FTexto(dr("LdpPagoPor"), 0)
                    ' Kept to the millisecond: the deletion compares it with the stored value.
                    PagoEm = If(IsDBNull(dr("LdpPagoEm")), Nothing, CDate(dr("LdpPagoEm")))
                    ' Reached only after every column above has been converted.
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inserts the entry and keeps the new LdpLancamento. An empty Descricao takes the history's
    ''' HtrDescricao; a releaser or payer is stamped with the server time.
    ''' </summary>
    Public Sub Incluir()
        ' One batch of two statements, joined by line breaks at each {0}. The insert leaves
        ' LdpLancamento to the identity, and select scope_identity() returns the key made in this
        ' scope. isnull fills a blank Descricao, which arrives as NULL, from TB_HTR; LdpLancadoEm
        ' is always SysDateTime().
        Dim wInsert As String = "insert TB_LDP (LdpDeposito, LdpData, LdpValor, LdpHistorico, LdpDescricao, LdpCtaConta, LdpContaId, LdpMatricula, LdpPrefixo, LdpEmpresa, LdpCadastro,{0}" &
                                "                    LdpSituacao, LdpTipoPix, LdpTipoAplicacao, LdpGrupoId, LdpGrupoIdContabil, LdpNrFechamento, LdpDiversos, LdpExclusaoAdm, LdpPagamento,{0}" &
                                "                    LdpLancadoPor, LdpLancadoEm, LdpLiberadoPor, LdpLiberadoEm, LdpPagoPor, LdpPagoEm){0}" &
                                "       values (@Deposito, @Data, @Valor, @Historico, isnull(@Descricao, (select HtrDescricao from TB_HTR where HtrHistorico=@Historico)), @CtaConta, @ContaId,{0}" &
                                "               @Matricula, @Prefixo, @Empresa, @Cadastro, @Situacao, @TipoPix, @TipoAplicacao, @GrupoId, @GrupoIdContabil, @NrFechamento, @Diversos, @ExclusaoAdm,{0}" &
                                "               @Pagamento, @LancadoPor, SysDateTime(), @LiberadoPor, case when @LiberadoPor is null then null else SysDateTime() end,{0}" &
                                "               @PagoPor, case when @PagoPor is null then null else SysDateTime() end){0}" &
                                "select scope_identity()"
        ' String.Format puts vbCrLf in each {0}, so any literal brace added to the SQL must be
        ' doubled or the format fails.
        Using cmd As New SqlClient.SqlCommand(String.Format(wInsert, vbCrLf), JalviRenSql.Connection)
            ' Flat name/value pairs: each even index holds a parameter name and the next index its
            ' value. Every @name in the SQL needs one pair; @Historico is used twice but added
            ' once.
            Dim aParametros As Object() = {"@Deposito", Deposito, "@Data", Data, "@Valor", Valor, "@Historico", Historico, "@Descricao", Descricao,
                                           "@CtaConta", CtaConta, "@ContaId", ContaId, "@Matricula", Matricula, "@Prefixo", Prefixo, "@Empresa", Empresa,
                                           "@Cadastro", Cadastro, "@Situacao", Situacao, "@TipoPix", TipoPix, "@TipoAplicacao", TipoAplicacao, "@GrupoId", GrupoId,
                                           "@GrupoIdContabil", GrupoIdContabil, "@NrFechamento", NrFechamento, "@Diversos", Diversos, "@ExclusaoAdm", ExclusaoAdm,
                                           "@Pagamento", Pagamento, "@LancadoPor", LancadoPor, "@LiberadoPor", LiberadoPor, "@PagoPor", PagoPor}
            ' Steps two at a time, so the array length must stay even or aParametros(i + 1) goes
            ' out of range.
            For i As Integer = 0 To aParametros.Length - 1 Step 2
                ' Each value goes through FSqlParametro. For example, CtaConta 0 is sent as NULL,
                ' ExclusaoAdm False as NULL and True as True.
                cmd.Parameters.AddWithValue(aParametros(i), FSqlParametro(aParametros(i + 1)))
            Next
            ' scope_identity() comes back as a decimal, and FInteiro turns it into the Integer
            ' key.
            Lancamento = FInteiro(cmd.ExecuteScalar)
        End Using
    End Sub

    ''' <summary>
    ''' As the FSql helpers do: zero, empty text, False and an empty date are written as NULL.
    ''' </summary>
    Friend Shared Function FSqlParametro(wValor As Object) As Object
        ' Nothing, such as an unset object, becomes NULL.
        If wValor Is Nothing Then Return DBNull.Value
        ' Text is checked before the numeric test, so "0" stays "0" and only blank text such as "
        ' " becomes NULL.
        If TypeOf wValor Is String Then Return If(CStr(wValor).Trim = "", DBNull.Value, wValor)
        ' Date.MinValue is the value of an unset Date property, such as Pagamento on a new entry.
        If TypeOf wValor Is Date AndAlso CDate(wValor) = Date.MinValue Then Return DBNull.Value
        ' Booleans are handled before the numeric test, so they never reach it: True is kept and
        ' False becomes NULL.
        If TypeOf wValor Is Boolean Then Return If(CBool(wValor), CObj(True), DBNull.Value)
        ' Any remaining zero number becomes NULL. ContaId 0 is sent as NULL, while ContaId 15 is
        ' sent as 15.
        If IsNumeric(wValor) AndAlso Val(wValor) = 0 Then Return DBNull.Value
        Return wValor
    End Function
End Class
