''' <summary>
''' Loads one row of TB_MTR into a flat set of properties, plus display strings built from those
''' columns. Each constructor that queries builds a where clause and passes it to Buscar. Buscar
''' reads the first matching row, copies and formats its columns, and records the outcome in
''' StatusLeitura. When a row was read, Buscar goes on to fill VrSaldo through the shared FVrSaldo
''' and to collect the active linked units. Every query runs on JalviRenSql.Connection, so each
''' reader is closed before the next query starts.
''' </summary>
Public Class MTR
    ''' <summary>MtrSituacao (as Publico.EMtrSituacao).</summary>
    Public Enum ESituacao
        ''' <summary>
        ''' Each member takes its number from EMtrSituacao, so values convert between the two enums
        ''' by plain casting.
        ''' </summary>
        NaoVerificado = EMtrSituacao.NaoVerificado
        Ativo = EMtrSituacao.Ativo
        QRT = EMtrSituacao.QRT
        Desligado = EMtrSituacao.Desligado
    End Enum
    ''' <summary>StatusLeitura: 0 no row for the key, 1 row read.</summary>
    Public Enum EStatusLeitura
        ErroLinhaNaoExiste = 0
        Lido = 1
    End Enum
    Property Empresa As Integer
    Property Matricula As Integer
    Property Prefixo As Integer
    Property PrefixoStr As String
    Property TipoUnidade As Integer
    Property Nome As String
    Property Endereco As String
    Property Numero As Integer
    Property Compl As String
    Property Bairro As String
    Property Cidade As String
    Property Estado As String
    Property Cep As String
    Property Telefone As String
    Property Email As String
    Property CelDdd As Integer
    Property CelNumero As Integer
    Property CelDddNumeroMask As String
    Property Sexo As Integer
    Property Escolaridade As Integer
    Property Pessoa As Integer
    Property CpfCnpj As Long
    Property CpfCnpjLiteral As String
    Property CpfCnpjMask As String
    Property RgInscr As String
    Property RgInscrLiteral As String
    Property Ccm As String
    Property Inss As Long
    Property InssMask As String
    Property Condutax As String
    Property CondutaxValidade As Date
    Property Alvara As String
    Property Cnh As String
    Property CnhCategoria As String
    Property CnhValidade As Date
    Property Nascimento As Date
    Property AlvaraVencto As Date
    Property Admissao As Date
    Property Desligamento As Date
    Property DepIr As Integer
    Property Banco As Integer
    Property IBanco As Integer
    Property Agencia As Integer
    Property AgenciaDv As String
    Property AgenciaEdv As String
    Property TipoConta As Integer
    Property TipoContaLiteral As String
    Property Conta As Long
    Property ContaDv As String
    Property ContaEdv As String
    Property PessoaTitular As String
    Property CpfCnpjTitular As Long
    Property CpfCnpjTitularLiteral As String
    Property CpfCnpjTitularMask As String
    Property NomeTitular As String
    Property Placa As String
    Property Cor As String
    Property AnoFabricacao As Integer
    Property AnoModelo As Integer
    Property Combustivel As Integer
    Property Situacao As Integer
    Property ExPrefixo As Integer
    Property ExPrefixoStr As String
    Property Obs As String
    Property DtHrAlt As Date
    Property UsuarioAlt As String
    Property Recados1 As String
    Property Recados2 As String
    Property MarcaModelo As String
    Property Renavam As String
    Property NomeFrota As String
    Property Credito As Boolean
    Property Debito As Boolean
    Property Visa As Boolean
    Property Mastercard As Boolean
    Property Amex As Boolean
    Property Elo As Boolean
    Property Rede As Boolean
    Property AlvaraNome As String
    Property AlvaraTelefone As String
    Property AlvaraCelular As String
    Property BarraMatricula As Integer
    Property VenctoMensalidade As Integer
    Property DescMensalidade As Decimal
    Property PeriodoMensalidade As Byte
    Property TabelaMensalidade As Byte
    Property RegistrarMensalidade As Boolean
    Property VrSaldo As Decimal
    Property AceitarBoletosTerceiros As Boolean
    Property PrazoPagamento As Integer
    Property Url As String
    Property IdPrefixo As Integer
    Property MatriculaPagador As Integer
    Property Perfil As Integer
    Property PrefixoQru As String
    Property IdWappa As Integer
    Property IdRappiPay As Integer
    Property UsarPix As Boolean
    Property TipoPix As Byte
    Property ChavePix As String
    Property PrefixoOutro As Integer
    Property PrefixoOutroStr As String
    Property MatriculaOutro As Integer
    ''' <summary>
    ''' Held as Integer rather than EStatusLeitura; the balance and linked-unit lookups in Buscar
    ''' run only when it is 1.
    ''' </summary>
    Property StatusLeitura As Integer
    ''' <summary>
    ''' Runs no query, so every other property keeps its type default (Nothing, 0, False or
    ''' Date.MinValue), the same state a failed lookup leaves.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub
    ''' <summary>
    ''' Matricula is an Integer, so the clause compares the column numerically and no quoting is
    ''' involved.
    ''' </summary>
    Public Sub New(Matricula As Integer)
        Buscar("MtrMatricula=" + Matricula.ToString)
    End Sub
    ''' <summary>
    ''' Val reads only the leading numeric part of the text, so "045" becomes 45 and text with no
    ''' leading digits becomes 0, which then matches MtrPrefixo=0.
    ''' </summary>
    Public Sub New(Prefixo As String)
        Buscar("MtrPrefixo=" + Val(Prefixo).ToString)
    End Sub
    Public Sub New(Prefixo As Integer, NumeralPlaca As String)
        ' In Visual Basic Nothing compares equal to "", so a Nothing plate also takes this branch,
        ' which looks for an active row (MtrSituacao=1) under the current prefix whose plate is
        ' null or empty.
        If NumeralPlaca = "" Then
            Buscar("MtrSituacao=1 and MtrPrefixo=" + Prefixo.ToString + " and IsNull(MtrPlaca,'')=''")
            Return
        End If
        ' The prefix may match either the current or the former prefix, and the plate matches by
        ' its ending, e.g. "123" matches "ABC1123"; doubled quotes keep the text inside the SQL
        ' literal, and ordering by MtrSituacao makes top 1 take the lowest situation code when
        ' several rows match.
        Buscar($"{Prefixo} in (MtrPrefixo, MtrExPrefixo) and MtrPlaca like '%{NumeralPlaca.Replace("'", "''")}' order by MtrSituacao")
    End Sub
    Public Sub New(Pessoa As Integer, CpfCnpj As Long)
        Buscar("MtrPessoa=" + Pessoa.ToString + " and MtrCpfCnpj=" + CpfCnpj.ToString)
    End Sub
    ''' <summary>
    ''' The text goes verbatim after "where", so it may end with an order by that decides which row
    ''' top 1 returns.
    ''' </summary>
    Public Sub New(wWhereOrderBy As String, WhereOrderByEspecifico As Boolean)
        Buscar(wWhereOrderBy)
    End Sub
    ''' <summary>
    ''' Fills the instance from the first row the clause returns; when there is none, only
    ''' StatusLeitura is set, to 0, and every other property keeps its default.
    ''' </summary>
    Private Sub Buscar(wWhereOrderBy As String)
        ' The shared connection is neither opened nor closed here, so it must already be open when
        ' any querying constructor runs, or ExecuteReader throws.
        Using cmd As New SqlClient.SqlCommand($"select top 1 * FROM TB_MTR where {wWhereOrderBy}", JalviRenSql.Connection)
            Using ds As SqlClient.SqlDataReader = cmd.ExecuteReader
                If ds.Read Then
                    Empresa = FInteiro(ds("MtrEmpresa"))
                    Matricula = FInteiro(ds("MtrMatricula"))
                    ' A null current prefix falls back to the former one, so a unit that has only
                    ' MtrExPrefixo still shows a number in Prefixo and PrefixoStr.
                    Prefixo = If(IsDBNull(ds("MtrPrefixo")), FInteiro(ds("MtrExPrefixo")), FInteiro(ds("MtrPrefixo")))
                    ' Pads to at least three digits: 7 becomes "007", while 1234 stays "1234".
                    PrefixoStr = Prefixo.ToString.PadLeft(3, "0"c)
                    TipoUnidade = FInteiro(ds("MtrTipoUnidade"))
                    Nome = FTexto(ds("MtrNome"), 0)
                    Endereco = FTexto(ds("MtrEndereco"), 0)
                    Numero = FInteiro(ds("MtrNumero"))
                    Compl = FTexto(ds("MtrCompl"), 0)
                    Bairro = FTexto(ds("MtrBairro"), 0)
                    Cidade = FTexto(ds("MtrCidade"), 0)
                    Estado = FTexto(ds("MtrEstado"), 0)
                    Cep = FTexto(ds("MtrCep"), 0)
                    Telefone = FTexto(ds("MtrTelefone"), 0)
                    Email = FTexto(ds("MtrEmail"), 0)
                    CelDdd = FInteiro(ds("MtrCelDdd"))
                    CelNumero = FInteiro(ds("MtrCelNumero"))
                    ' DDD and number are joined as plain digits before masking, and the length
                    ' picks the mask: 11 and 12345678 give 10 digits and the eight-digit mask,
                    ' while 11 and 912345678 give 11 digits and the nine-digit mask.
                    CelDddNumeroMask = CelDdd.ToString + CelNumero.ToString
                    CelDddNumeroMask = FFormat(CelDddNumeroMask, If(CelDddNumeroMask.Length = 10, "(##)####-####", "(##)#####-####"), True, True)
                    Sexo = FInteiro(ds("MtrSexo"))
                    Escolaridade = FInteiro(ds("MtrEscolaridade"))
                    Pessoa = FInteiro(ds("MtrPessoa"))
                    CpfCnpj = FInteiro(ds("MtrCpfCnpj"))
                    ' A zero document clears both strings, so no label is ever shown without a
                    ' number.
                    If CpfCnpj = 0 Then
                        CpfCnpjLiteral = ""
                        CpfCnpjMask = ""
                    Else
                        ' Pessoa 1 gets the CPF mask and 2 the CNPJ mask; any other type is
                        ' labelled "CÓD:" and grouped by thousands, e.g. 1234567 as 1,234,567
                        ' under a culture that uses commas.
                        If Pessoa = 1 Then
                            CpfCnpjLiteral = "CPF:"
                            CpfCnpjMask = FFormat(CpfCnpj, "###.###.###-##", True, False)
                        ElseIf Pessoa = 2 Then
                            CpfCnpjLiteral = "CNPJ:"
                            CpfCnpjMask = FFormat(CpfCnpj, "##.###.###/####-##", True, False)
                        Else
                            CpfCnpjLiteral = "CÓD:"
                            CpfCnpjMask = Format(CpfCnpj, "##,###,###,###,##0")
                        End If
                    End If
                    RgInscr = FTexto(ds("MtrRgInscr"), 0)
                    ' Any Pessoa other than 1, including 0 for an empty column, is labelled "IE:".
                    RgInscrLiteral = If(Pessoa = 1, "RG:", "IE:")
                    Ccm = FTexto(ds("MtrCcm"), 0)
                    Inss = FInteiro(ds("MtrInss"))
                    InssMask = If(Inss = 0, "", FFormat(Inss, "#.###.###.###-#", True, False))
                    Condutax = FTexto(ds("MtrCondutax"), 0)
                    CondutaxValidade = FData(ds("MtrCondutaxValidade"), True)
                    Alvara = FTexto(ds("MtrAlvara"), 0)
                    Cnh = FTexto(ds("MtrCnh"), 0)
                    CnhCategoria = FTexto(ds("MtrCnhCategoria"), 0)
                    CnhValidade = FData(ds("MtrCnhValidade"), True)
                    Nascimento = FData(ds("MtrNascimento"), True)
                    AlvaraVencto = FData(ds("MtrAlvaraVencto"), True)
                    Admissao = FData(ds("MtrAdmissao"), True)
                    Desligamento = FData(ds("MtrDesligamento"), True)
                    DepIr = FInteiro(ds("MtrDepIr"))
                    Banco = FInteiro(ds("MtrBanco"))
                    IBanco = lBancoNumero.IndexOf(Banco.ToString)
                    Agencia = FInteiro(ds("MtrAgencia"))
                    AgenciaDv = FTexto(ds("MtrAgenciaDv"), 0)
                    ' Agency 1234 with check digit "5" becomes "1234-5"; an empty check digit
                    ' leaves "1234", and a zero agency gives "". ContaEdv below follows the same
                    ' rule.
                    AgenciaEdv = If(Agencia = 0, "", Agencia & If(AgenciaDv = "", "", "-" & AgenciaDv))
                    TipoConta = FInteiro(ds("MtrTipoConta"))
                    ' TipoConta indexes the array directly, so it must be 0 to 3: 0 gives an empty
                    ' literal, 2 gives "P/L", and any other value throws IndexOutOfRangeException.
                    TipoContaLiteral = {"", "C/C", "P/L", "C/S"}(TipoConta)
                    Conta = FInteiro(ds("MtrConta"))
                    ContaDv = FTexto(ds("MtrContaDv"), 0)
                    ContaEdv = If(Conta = 0, "", Conta & If(ContaDv = "", "", "-" & ContaDv))
                    PessoaTitular = FInteiro(ds("MtrPessoaTitular"))
                    CpfCnpjTitular = FInteiro(ds("MtrCpfCnpjTitular"))
                    If CpfCnpjTitular = 0 Then
                        CpfCnpjTitularLiteral = ""
                        CpfCnpjTitularMask = ""
                    Else
                        ' Unlike the member's own document above, a holder type other than 1 or 2
                        ' leaves both label and mask empty instead of showing a code.
                        If PessoaTitular = 1.0 Then
                            CpfCnpjTitularLiteral = "CPF:"
                            CpfCnpjTitularMask = FFormat(CpfCnpjTitular, "###.###.###-##", True, False)
                        ElseIf PessoaTitular = 2.0 Then
                            CpfCnpjTitularLiteral = "CNPJ:"
                            CpfCnpjTitularMask = FFormat(CpfCnpjTitular, "##.###.###/####-##", True, False)
                        Else
                            CpfCnpjTitularLiteral = ""
                            CpfCnpjTitularMask = ""
                        End If
                    End If
                    NomeTitular = FTexto(ds("MtrNomeTitular"), 0)
                    Placa = FTexto(ds("MtrPlaca"), 0)
                    Cor = FTexto(ds("MtrCor"), 0)
                    AnoFabricacao = FInteiro(ds("MtrAnoFabricacao"))
                    AnoModelo = FInteiro(ds("MtrAnoModelo"))
                    Combustivel = FInteiro(ds("MtrCombustivel"))
                    Situacao = FInteiro(ds("MtrSituacao"))
                    ExPrefixo = FInteiro(ds("MtrExPrefixo"))
                    ' A zero former prefix yields "" instead of "000", so nothing is shown when
                    ' there was no earlier prefix.
                    ExPrefixoStr = If(ExPrefixo = 0, "", ExPrefixo.ToString.PadLeft(3, "0"c))
                    Obs = FTexto(ds("MtrObs"), 0)
                    DtHrAlt = FDataHora(ds("MtrDtHrAlt"), True)
                    UsuarioAlt = FTexto(ds("MtrUsuarioAlt"), 0)
                    Recados1 = FTexto(ds("MtrRecados1"), 0)
                    Recados2 = FTexto(ds("MtrRecados2"), 0)
                    MarcaModelo = FTexto(ds("MtrMarcaModelo"), 0)
                    Renavam = FTexto(ds("MtrRenavam"), 0)
                    NomeFrota = FTexto(ds("MtrNomeFrota"), 0)
                    Credito = FBoolean(ds("MtrCredito"))
                    Debito = FBoolean(ds("MtrDebito"))
                    Visa = FBoolean(ds("MtrVisa"))
                    Mastercard = FBoolean(ds("MtrMastercard"))
                    Amex = FBoolean(ds("MtrAmex"))
                    Elo = FBoolean(ds("MtrElo"))
                    Rede = FBoolean(ds("MtrRede"))
                    AlvaraNome = FTexto(ds("MtrAlvaraNome"), 0)
                    AlvaraTelefone = FTexto(ds("MtrAlvaraTelefone"), 0)
                    AlvaraCelular = FTexto(ds("MtrAlvaraCelular"), 0)
                    BarraMatricula = FInteiro(ds("MtrBarraMatricula"))
                    VenctoMensalidade = FInteiro(ds("MtrVenctoMensalidade"))
                    DescMensalidade = Fdecimal(ds("MtrDescMensalidade"))
                    AceitarBoletosTerceiros = FBoolean(ds("MtrAceitarBoletosTerceiros"))
                    PrazoPagamento = FInteiro(ds("MtrPrazoPagamento"))
                    Url = FTexto(ds("MtrUrl"), 0)
                    IdPrefixo = FInteiro(ds("MtrIdPrefixo"))
                    MatriculaPagador = FInteiro(ds("MtrMatriculaPagador"))
                    Perfil = FInteiro(ds("MtrPerfil"))
                    PrefixoQru = FTexto(ds("MtrPrefixoQru"), 0)
                    RegistrarMensalidade = FBoolean(ds("MtrRegistrarMensalidade"))
                    ' PeriodoMensalidade, TabelaMensalidade and TipoPix are Byte properties, so
                    ' their column values must fit in 0 to 255 or the assignment fails.
                    PeriodoMensalidade = FInteiro(ds("MtrPeriodoMensalidade"))
                    TabelaMensalidade = FInteiro(ds("MtrTabelaMensalidade"))
                    IdWappa = FInteiro(ds("MtrIdWappa"))
                    IdRappiPay = FInteiro(ds("MtrIdRappiPay"))
                    UsarPix = FBoolean(ds("MtrUsarPix"))
                    TipoPix = FInteiro(ds("MtrTipoPix"))
                    ChavePix = FTexto(ds("MtrChavePix"), 0)
                    ' Set last, so it reads 1 only when every column above was converted without
                    ' an exception.
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
        ' The balance and linked-unit queries run only after the first reader is disposed, because
        ' they share JalviRenSql.Connection, and an ADO.NET connection without MARS allows only one
        ' open reader.
        If StatusLeitura = 1 Then
            VrSaldo = FVrSaldo(Matricula)
            'PESQUISA DE OUTRO PREFIXOS
            Dim wWhere = If(BarraMatricula = 0, "MtrBarraMatricula=" & Matricula, "MtrMatricula=" & BarraMatricula)
            Using cmd As New SqlClient.SqlCommand("select MtrPrefixo, MtrMatricula from TB_MTR where MtrSituacao=1 and " & wWhere, JalviRenSql.Connection)
                Using ds As SqlClient.SqlDataReader = cmd.ExecuteReader
                    ' Reset before the loop, so the list is empty rather than Nothing when no
                    ' linked row is active.
                    PrefixoOutroStr = ""
                    Do While ds.Read
                        Dim wPrefixoOutro As Integer = FInteiro(ds("MtrPrefixo"))
                        ' The first row with a nonzero prefix and, separately, the first with a
                        ' nonzero matricula are kept; the query has no order by, so which row
                        ' comes first is up to the server.
                        If PrefixoOutro = 0 Then PrefixoOutro = wPrefixoOutro
                        If MatriculaOutro = 0 Then MatriculaOutro = FInteiro(ds("MtrMatricula"))
                        If wPrefixoOutro > 0 Then
                            ' Appends with a leading space and then trims it, so prefixes 5 and 12
                            ' build "005 012".
                            PrefixoOutroStr = $"{PrefixoOutroStr} {wPrefixoOutro.ToString.PadLeft(3, "0"c)}".Trim
                        End If
                    Loop
                End Using
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Shared, so a balance can be fetched by matricula without loading a record; the batch adds
    ''' credit entries (HtrTipo 'C') and subtracts 'R' and 'D' entries, leaving out history 501 and
    ''' any deposit whose depositor type is not 1 in both sums.
    ''' </summary>
    Public Shared Function FVrSaldo(wMatricula As Integer) As Decimal
        ' {0} becomes vbCrLf and {1} the matricula; a ledger row with no TB_DPT match counts as
        ' type 1 through isnull, and IsNull(sum,0) stops an empty set from making @Saldo null.
        ' Example: credits of 150.00 and debits of 40.00 give 110.00.
        Dim wComando As String = "declare @Saldo numeric(12,2)=0{0}{0}select  @Saldo+=IsNull(sum(LdpValor),0) from TB_LDP{0}        inner join TB_HTR on HtrHistorico=LdpHistorico{0}        left  join TB_DPT on DptDeposito=LdpDeposito{0}        where isnull(DptTpDepositante,1)=1 and LdpMatricula={1} and HtrTipo in ('C') and HtrHistorico not in (501){0}{0}select  @Saldo-=IsNull(sum(LdpValor),0) from TB_LDP{0}        inner join TB_HTR on HtrHistorico=LdpHistorico{0}        left  join TB_DPT on DptDeposito=LdpDeposito{0}        where isnull(DptTpDepositante,1)=1 and LdpMatricula={1} and HtrTipo in ('R', 'D') and HtrHistorico not in (501){0}{0}select  @Saldo[saldo]"
        ' The whole batch runs as one scalar call, and its last select returns @Saldo as the
        ' single value.
        Return Fdecimal(JalviRenFuncoes.FSqlExecuteScalar(String.Format(wComando, vbCrLf, wMatricula), JalviRenSql.Connection))
    End Function
End Class
