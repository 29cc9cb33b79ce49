' Loads, parses and stores Wappa ride payments and reimbursements in SQL Server tables through the
' shared JalviRenSql.Connection. A payment is built either from a pipe-delimited text line or from
' a TB_WAPPA row. Pagamento.Incluir then writes it and reconciles it with the matching TB_CRF
' boleto. Reimbursements live in TB_WRBS, and the shared include and alter functions change
' existing rows only while their status is 3. The loading constructors of Pagamento, Reembolso and
' Empresa set a status flag to 0 first and to 1 only once a row or a recognized line has been
' read.
Imports System.Data.SqlClient

Public Class WappaJalviRen


    ''' <summary>
    ''' Erro is -1, SolicitacaoInexistente is 0, EmAberto is 1 and Pago is 2. PagamentoSolicitacao
    ''' starts at 0, and its parameterized constructor moves it to -1.
    ''' </summary>
    Public Enum EStatusPagamento
        Erro = -1
        SolicitacaoInexistente = 0
        EmAberto = 1
        Pago = 2
    End Enum

    Public Class WappaSettings
        Public Property IdEmpresaTaxi As Integer
        Public Property User As String
        Public Property PwdWs As String
        Public Property Ddd As Integer
        Public Property Contrato As Integer
        Public Sub New()
        End Sub
        Public Sub New(wEmpresa As Integer)
            ' The settings text holds one entry per company, separated by '|'. Each entry has five
            ' comma-separated fields in the order id, user, password, DDD, contract.
            Dim wSettings As String() = Funções.FOcrSelect("DIVERSOS", "WAPPA SETTINGS", JalviRenSql.Connection, False, "").Split("|"c)


            ' Index 0 is excluded, so company numbers start at 1. For text "x|7,u,p,11,5", Count
            ' is 2 and wEmpresa 1 gives IdEmpresaTaxi 7, Ddd 11 and Contrato 5. Out-of-range
            ' numbers leave every property at its default.
            If wEmpresa > 0 And wEmpresa < wSettings.Count Then
                IdEmpresaTaxi = wSettings(wEmpresa).Split(","c)(0)
                User = wSettings(wEmpresa).Split(","c)(1)
                PwdWs = wSettings(wEmpresa).Split(","c)(2)
                Ddd = wSettings(wEmpresa).Split(","c)(3)
                Contrato = wSettings(wEmpresa).Split(","c)(4)
            End If
        End Sub
    End Class

    Public Class Pagamento

        ''' <summary>
        ''' The ordinal values line up with the indexes of the parsed text fields: DataHora is 1,
        ''' CodTransacao is 2 and so on up to Estorno at 13. Data takes slot 0, the empty field that
        ''' comes from the leading '|'.
        ''' </summary>
        Public Enum EPagamento
            Data
            DataHora
            CodTransacao
            CodSolicitacao
            Funcionario
            Valor
            Empresa
            Prefixo
            Origem
            Destino
            KmPercorrido
            Observacao
            Recebimento
            Estorno
        End Enum
        Public Property DataHora As DateTime
        Public Property CodTransacao As Long
        Public Property CodSolicitacao As Long
        Public Property Funcionario As String
        Public Property Valor As Decimal
        Public Property Empresa As String
        Public Property Prefixo As Integer
        Public Property Origem As String
        Public Property Destino As String
        Public Property KmPercorrido As Integer
        Public Property Observacao As String
        Public Property Recebimento As String
        Public Property Estorno As String

        Public Property Data As Date

        ''' <summary>
        ''' Set to 1 by both constructors once data is accepted. A text line counts as accepted only
        ''' when its receipt date was recognized.
        ''' </summary>
        Public Property StatusDados As Integer = 0
        ''' <summary>
        ''' Set to 1 only when a TB_WAPPA row was loaded. The text-parsing constructor never changes
        ''' it.
        ''' </summary>
        Public Property StatusLeitura As Integer = 0

        Public Sub New()
        End Sub
        Public Sub New(wEmitente As Integer, wSolicitacaoTransacao As Long)
            ' wEmitente picks the key column: 3 gives WappaCodSolicitacao and 4 gives
            ' WappaCodTransacao, the same codes Incluir uses as CrfEmitente in TB_CRF. Values 0 to
            ' 2 produce the bare column WappaCod, and values above 4 throw
            ' IndexOutOfRangeException.
            Dim wWhere As String = $"where WappaCod{(New String() {"", "", "", "Solicitacao", "Transacao"})(wEmitente)}={wSolicitacaoTransacao}"
            Dim wSelect As String = $"select * from TB_WAPPA {wWhere}"
            FWappaPagamentoSelect(wSelect, Me)
        End Sub

        ''' <summary>
        ''' Fills the properties of the current instance from the first row returned, and ignores
        ''' any further rows.
        ''' </summary>
        Private Sub FWappaPagamentoSelect(wSelect As String, ByRef cWappaPagamento As Pagamento)
            ' Both flags are reset first, so a query that finds no row leaves them at 0 and the
            ' properties untouched.
            StatusDados = 0                                                                     ' Assume que não foi editada/lida
            StatusLeitura = 0
            Using wComando As New SqlCommand(wSelect, JalviRenSql.Connection)
                ' The Using blocks close the reader before the shared connection runs another
                ' command. Without MARS a SqlConnection allows only one open reader at a time.
                Using wDataReader As SqlDataReader = wComando.ExecuteReader
                    If wDataReader.Read Then
                        Data = FData(wDataReader.Item("WappaData"), False)
                        DataHora = FDataHora(wDataReader.Item("WappaDataHora"), True)
                        CodTransacao = FInteiro(wDataReader.Item("WappaCodTransacao"))
                        CodSolicitacao = FInteiro(wDataReader.Item("WappaCodSolicitacao"))
                        Funcionario = FTexto(wDataReader.Item("WappaFuncionario"), 0)
                        Valor = Fdecimal(wDataReader.Item("WappaValor"))
                        Empresa = FTexto(wDataReader.Item("WappaEmpresa"), 0)
                        Prefixo = Funções.FInteiro(wDataReader.Item("WappaPrefixo"))
                        Origem = FTexto(wDataReader.Item("WappaOrigem"), 0)
                        Destino = FTexto(wDataReader.Item("WappaDestino"), 0)
                        KmPercorrido = Funções.FInteiro(wDataReader.Item("WappaKmPercorrido"))
                        Observacao = FTexto(wDataReader.Item("WappaObservacao"), 0)
                        Recebimento = FTexto(wDataReader.Item("WappaRecebimento"), 0)
                        Estorno = FTexto(wDataReader.Item("WappaEstorno"), 0)
                        StatusDados = 1                                                     ' Informa que foi editada/lida
                        StatusLeitura = 1
                    End If
                End Using
            End Using
        End Sub
        ''' <summary>
        ''' Parses one pipe-delimited payment line. wRecebidoEm is the fallback payment date, used
        ''' when the receipt text reports an invoice retrieval error.
        ''' </summary>
        Public Sub New(wPagamento As String, wRecebidoEm As Date)
            ' The leading '|' makes fields 1-based, and the 13 trailing pipes guarantee that
            ' indexes 0 to 13 exist. For example, "a|b" becomes 16 elements, with wPag(1)="a",
            ' wPag(2)="b" and the rest empty.
            Dim wPag As String() = $"|{wPagamento}{"".PadRight(13, "|"c)}".Split("|"c)
            ' Splits the receipt field (index 12) into words. The 5 padding spaces make sure
            ' indexes 0 to 5 exist, even for an empty field, before the phrase test below.
            Dim wFrase As String() = $"{wPag(12)}{"".PadRight(5)}".Split(" "c)
            StatusDados = 0                                                                     ' Assume que não foi editada/lida
            ' Any conversion error is swallowed. StatusDados then stays 0, while the properties
            ' assigned before the failure keep their values.
            Try
                DataHora = FDataHora(wPag(1), True)
                CodTransacao = FInteiro(wPag(2))
                CodSolicitacao = FInteiro(wPag(3))
                Funcionario = FTexto(wPag(4), 0)
                ' Turns dot-decimal text into comma-decimal text: "1,234.56" loses the thousands
                ' comma to become "1234.56", and then becomes "1234,56".
                Valor = Fdecimal(wPag(5).Replace(",", "").Replace(".", ","))
                Empresa = FTexto(wPag(6), 0)
                Prefixo = FInteiro(wPag(7))
                Origem = FTexto(wPag(8), 0)
                Destino = FTexto(wPag(9), 0)
                KmPercorrido = FInteiro(wPag(10))
                Observacao = FTexto(wPag(11), 0)
                Recebimento = FTexto(wPag(12), 0)
                Estorno = FTexto(wPag(13), 0)
                ' A Date compared with Nothing is compared with its default value, so the fallback
                ' date is used only when the caller supplied a real date.
                If Recebimento.StartsWith("ERRO AO RECUPERAR FATURA") And wRecebidoEm <> Nothing Then
                    Data = wRecebidoEm
                    StatusDados = 1                                                             ' Informa que foi editada/lida
                ElseIf wFrase(0) = "Recebido" And wFrase(1) = "em" And Date.TryParse(wFrase(2), Nothing) And wFrase(3) = "-" And wFrase(4) = "Empresa" And wFrase(5) = "pagadora:" Then
                    Data = wFrase(2)
                    StatusDados = 1                                                             ' Informa que foi editada/lida
                End If
            Catch wEx As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Runs a single T-SQL batch in a transaction and returns its Status text. The text is
        ''' empty on success, when the transaction already exists, or when no boleto matches;
        ''' otherwise it is a divergence or failure message. Each helper's "," argument supplies the
        ''' comma that separates the declared variables.
        ''' </summary>
        Public Shared Function Incluir(cPagamento As Pagamento) As String
            ' The row is inserted only if WappaCodTransacao is new. TB_CRF is then checked for
            ' boleto type 1 under emitente 3 (solicitação) and emitente 4 (transação), and both
            ' found gives the duplicity status. @Situacao adds 1 for a different value and 2 for a
            ' different prefix. For example, 25.00 against 24.00 with equal prefixes gives 1,
            ' "Valor divergente". The matched boleto is re-keyed to emitente 4 and the transação
            ' code even when values differ.
            Dim wQuery As String = String.Format("begin try{0}    begin tran{0}        declare @DataHora          datetime2={1}{0}                @CodTransacao      bigint={2}{0}                @CodSolicitacao    bigint={3}{0}                @Funcionario       varchar(max)={4}{0}                @Valor             numeric(12,2)={5}{0}                @Empresa           varchar(max)={6}{0}                @Prefixo           int={7}{0}                @Origem            varchar(max)={8}{0}                @Destino           varchar(max)={9}{0}                @KmPercorrido      int={10}{0}                @Observacao        varchar(max)={11}{0}                @Recebimento       varchar(max)={12}{0}                @Estorno           char(1)={13}{0}                @Data              date={14}{0}                @Situacao          tinyint=0,{0}                @CrfEmitente       int=null,{0}                @CrfTipoBol        tinyint=null,{0}                @CrfBoleto         bigint=null,{0}                @CrfPrefixo        smallint=null,{0}                @CrfVrCorrida      numeric(12,2)=null,{0}                @ExisteTransacao   tinyint=NULL,{0}                @ExisteSolicitacao tinyint=NULL,{0}                @Status            varchar(max)=''{0}{0}        if not exists (select 1 from TB_WAPPA where WappaCodTransacao=@CodTransacao){0}            begin{0}                insert TB_WAPPA (WappaData, WappaDataHora, WappaCodTransacao, WappaCodSolicitacao, WappaFuncionario, WappaValor, WappaEmpresa, WappaPrefixo,{0}                                 WappaOrigem, WappaDestino, WappaKmPercorrido, WappaObservacao, WappaRecebimento, WappaEstorno) values{0}                                (@Data, @DataHora, @CodTransacao, @CodSolicitacao, @Funcionario, @Valor, @Empresa, @Prefixo,{0}                                 @Origem, @Destino, @KmPercorrido, @Observacao, @Recebimento, @Estorno){0}{0}                if @CodSolicitacao is not null{0}                    select @ExisteSolicitacao=1 from TB_CRF where CrfEmitente=3 and CrfTipoBol=1 and CrfBoleto=@CodSolicitacao{0}{0}                select @ExisteTransacao=1 from TB_CRF where CrfEmitente=4 and CrfTipoBol=1 and CrfBoleto=@CodTransacao{0}{0}                if @ExisteSolicitacao=1 and @ExisteTransacao=1{0}                    begin{0}                        set @Status='Transação/solicitação em duplicidade'{0}                    end{0}                else{0}                    begin{0}                        set @Status=''{0}                        if @ExisteSolicitacao=1{0}                            select @CrfEmitente=CrfEmitente, @CrfTipoBol=CrfTipoBol, @CrfBoleto=CrfBoleto, @CrfPrefixo=CrfPrefixo, @CrfVrCorrida=CrfVrCorrida from TB_CRF{0}                                   where CrfEmitente=3 and CrfTipoBol=1 and CrfBoleto=@CodSolicitacao{0}{0}                        if @ExisteTransacao=1{0}                            select @CrfEmitente=CrfEmitente, @CrfTipoBol=CrfTipoBol, @CrfBoleto=CrfBoleto, @CrfPrefixo=CrfPrefixo, @CrfVrCorrida=CrfVrCorrida from TB_CRF{0}                                   where CrfEmitente=4 and CrfTipoBol=1 and CrfBoleto=@CodTransacao{0}{0}                        if @ExisteSolicitacao=1 or @ExisteTransacao=1{0}                            begin{0}                                if @Valor<>@CrfVrCorrida set @Situacao+=1{0}                                if @Prefixo<>@CrfPrefixo set @Situacao+=2{0}                                if @Situacao=1 set @Status='Valor divergente'{0}                                if @Situacao=2 set @Status='Prefixo divergente'{0}                                if @Situacao=3 set @Status='Valor e prefixo divergentes'{0}                                update TB_CRF set CrfEmitente=4, CrfTipoBol=1, CrfBoleto=@CodTransacao{0}                                    where CrfEmitente=@CrfEmitente and CrfTipoBol=@CrfTipoBol and CrfBoleto=@CrfBoleto{0}                            end{0}                    end{0}            end{0}    commit tran{0}    select @Status[Status]{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível atualizar a transação'[Status]{0}end catch",
                                                   vbCrLf,
                                                   FSqlDataHora(cPagamento.DataHora, ",", True),
                                                   FSqlNumeric(cPagamento.CodTransacao, ",", True),
                                                   FSqlNumeric(cPagamento.CodSolicitacao, ",", True),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Funcionario, True, ","),
                                                   FSqlNumeric(cPagamento.Valor, ",", True),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Empresa, True, ","),
                                                   FSqlNumeric(cPagamento.Prefixo, ",", True),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Origem, True, ","),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Destino, True, ","),
                                                   FSqlNumeric(cPagamento.KmPercorrido, ",", True),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Observacao, True, ","),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Recebimento, True, ","),
                                                   JalviRenFuncoes.FSqlStr(cPagamento.Estorno, True, ","),
                                                   FSqlData(cPagamento.Data, ","))
            ' The batch ends by selecting a single Status column, so the scalar result is that
            ' message.
            Return JalviRenFuncoes.FSqlExecuteScalar(wQuery, JalviRenSql.Connection)
        End Function
    End Class

    Public Class Reembolso
        Public Property Empresa As Integer
        Public Property Data As Date
        Public Property Bruto As Decimal
        Public Property Taxa As Decimal
        Public Property Desconto As Decimal
        Public Property Recebido As Decimal
        Public Property Situacao As Integer
        ''' <summary>
        ''' Selecione is 0, EmAberto 1, Recebido 2, aVerificar 3 and ComDivergencia 4. Value 3 is
        ''' the state the SQL below requires before it changes an existing TB_WRBS row.
        ''' </summary>
        Public Enum ESituacao
            Selecione
            EmAberto
            Recebido
            aVerificar
            ComDivergencia
        End Enum
        Public Property StatusLeitura As Integer
        Public Sub New()
        End Sub
        Public Sub New(wEmpresa As Integer, wData As Date)
            Dim wSql As String
            StatusLeitura = 0                                                               ' Assume que não conseguiu ler
            ' Passing "" as the separator keeps the helpers from appending the comma used in
            ' declare lists, so the values stand alone in the WHERE clause.
            wSql = $"select * from TB_WRBS where WrbsEmpresa={FSqlNumeric(wEmpresa, "", True)} and WrbsData={FSqlData(wData, "")}"
            Using wComando As New SqlCommand(wSql, JalviRenSql.Connection)
                Using wDataReader As SqlDataReader = wComando.ExecuteReader
                    If wDataReader.Read Then
                        Empresa = FInteiro(wDataReader.Item("WrbsEmpresa"))
                        Data = FData(wDataReader.Item("WrbsData"), False)
                        Bruto = Fdecimal(wDataReader.Item("WrbsBruto"))
                        Taxa = Fdecimal(wDataReader.Item("WrbsTaxa"))
                        Desconto = Fdecimal(wDataReader.Item("WrbsDesconto"))
                        Recebido = Fdecimal(wDataReader.Item("WrbsRecebido"))
                        Situacao = FInteiro(wDataReader.Item("WrbsSituacao"))
                        StatusLeitura = 1
                    End If
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Inserts a new company/date row with all amounts. If the row already exists, only its
    ''' situation changes, and only while the stored situation is 3. Otherwise nothing changes and
    ''' the Status is still empty.
    ''' </summary>
    Public Shared Function FWappaReembolsoIncluir(cReembolso As WappaJalviRen.Reembolso) As String
        Dim wQuery As String = String.Format("begin try{0}    begin tran{0}        declare @Empresa  int={1}{0}                @Data     date={2}{0}                @Bruto    numeric(12,2)={3}{0}                @Taxa     numeric(12,2)={4}{0}                @Desconto numeric(12,2)={5}{0}                @Recebido numeric(12,2)={6}{0}                @Situacao tinyint={7}{0}                @Status   varchar(max)=''{0}{0}        if exists (select 1 from TB_WRBS where WrbsEmpresa=@Empresa and WrbsData=@Data){0}            update TB_WRBS set WrbsSituacao=@Situacao where WrbsEmpresa=@Empresa and WrbsData=@Data and WrbsSituacao=3{0}        else{0}            insert TB_WRBS (WrbsEmpresa, WrbsData, WrbsBruto, WrbsTaxa, WrbsDesconto, WrbsRecebido, wRbsSituacao) values (@Empresa, @Data, @Bruto, @Taxa, @Desconto, @Recebido, @Situacao){0}{0}    commit tran{0}    select @Status[Status]{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível atualizar o lançamento'[Status]{0}end catch{0}",
                                               vbCrLf,
                                               FSqlNumeric(cReembolso.Empresa, ",", True),
                                               FSqlData(cReembolso.Data, ","),
                                               FSqlNumeric(cReembolso.Bruto, ",", True),
                                               FSqlNumeric(cReembolso.Taxa, ",", True),
                                               FSqlNumeric(cReembolso.Desconto, ",", True),
                                               FSqlNumeric(cReembolso.Recebido, ",", True),
                                               FSqlNumeric(cReembolso.Situacao, ",", True))
        Using wComando As New SqlCommand(wQuery, JalviRenSql.Connection)
            ' Returns the Status column: an empty string on success, or the rollback message from
            ' the CATCH block.
            Return wComando.ExecuteScalar
        End Using
    End Function
    ''' <summary>
    ''' Overwrites the four amounts of the company/date row only while its stored situation is 3.
    ''' The situation itself isn't updated. A missing row, or one in another situation, leaves the
    ''' table unchanged and still returns an empty Status.
    ''' </summary>
    Public Shared Function FWappaReembolsoAlterar(cReembolso As WappaJalviRen.Reembolso) As String
        Dim wQuery As String = String.Format("begin try{0}    begin tran{0}        declare @Empresa  int={1}{0}                @Data     date={2}{0}                @Bruto    numeric(12,2)={3}{0}                @Taxa     numeric(12,2)={4}{0}                @Desconto numeric(12,2)={5}{0}                @Recebido numeric(12,2)={6}{0}                @Situacao tinyint={7}{0}                @Status   varchar(max)=''{0}{0}        update TB_WRBS set WrbsBruto=@Bruto, WrbsTaxa=@Taxa, WrbsDesconto=@Desconto, WrbsRecebido=@Recebido where WrbsEmpresa=@Empresa and WrbsData=@Data and WrbsSituacao=3{0}{0}    commit tran{0}    select @Status[Status]{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível atualizar o lançamento'[Status]{0}end catch{0}",
                                               vbCrLf,
                                               FSqlNumeric(cReembolso.Empresa, ",", True),
                                               FSqlData(cReembolso.Data, ","),
                                               FSqlNumeric(cReembolso.Bruto, ",", True),
                                               FSqlNumeric(cReembolso.Taxa, ",", True),
                                               FSqlNumeric(cReembolso.Desconto, ",", True),
                                               FSqlNumeric(cReembolso.Recebido, ",", True),
                                               FSqlNumeric(cReembolso.Situacao, ",", True))
        Using wComando As New SqlCommand(wQuery, JalviRenSql.Connection)
            Return wComando.ExecuteScalar
        End Using
    End Function

    Public Class Empresa
        Public Property Codigo As Integer
        Public Property Nome As String
        Public Property Usuario As String
        Public Property StatusLeitura As Integer
        Public Sub New()
        End Sub
        Public Sub New(wEmpresa As Integer)
            Dim wSql As String
            StatusLeitura = 0                                                               ' Assume que não conseguiu ler
            ' Reads the company by its code from TB_WEPR. StatusLeitura stays 0 if no row matches.
            wSql = $"select * from TB_WEPR where WeprEmpresa={FSqlNumeric(wEmpresa, "", True)}"
            Using wComando As New SqlCommand(wSql, JalviRenSql.Connection)
                Using wDataReader As SqlDataReader = wComando.ExecuteReader
                    If wDataReader.Read Then
                        Codigo = FInteiro(wDataReader.Item("WeprEmpresa"))
                        Nome = FTexto(wDataReader.Item("WeprNome"), 0)
                        Usuario = FTexto(wDataReader.Item("WeprUsuario"), 0)
                        StatusLeitura = 1
                    End If
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Busca o código da empresa a partir do nome e do usuário
    ''' </summary>
    Public Shared Function FWappaBuscaEmpresa(wNome As String, wUsuario As String) As Integer
        ' Matches both name and user. If several rows match, the scalar result is the first column
        ' of the first row returned.
        Dim wQuery As String = $"select WeprEmpresa from TB_WEPR where WeprNome={JalviRenFuncoes.FSqlStr(wNome, True, "")} and WeprUsuario={JalviRenFuncoes.FSqlStr(wUsuario, True, "")}"
        Return FInteiro(JalviRenFuncoes.FSqlExecuteScalar(wQuery, JalviRenSql.Connection))
    End Function

    Public Class PagamentoSolicitacao
        Public Property CodRetorno As String
        Public Property Processamento As String
        Public Property Valor As Decimal
        Public Property Data As Date
        Public Property Hora As TimeSpan
        Public Property Km As Integer
        Public Property IdPagamento As Long
        Public Property Observacao As String
        ''' <summary>
        ''' Starts at SolicitacaoInexistente (0). The parameterized constructor replaces it with
        ''' Erro (-1).
        ''' </summary>
        Public Property StatusPagamento As Integer = EStatusPagamento.SolicitacaoInexistente
        Public Sub New()
        End Sub
        Public Sub New(IdEmpresaTaxi As Integer,
                       IdSolicitacao As Long,
                       Usuario As String,
                       Senha As String)
            StatusPagamento = EStatusPagamento.Erro
        End Sub
    End Class

End Class
