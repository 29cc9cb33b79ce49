' Models the FEBRABAN 240-character payment file: a file trailer record that can be built from a
' bank code and lot and record counts or parsed from a 240-character line, plus the numeric code
' tables used across the records. The building constructors preset the trailer's fixed
' identifiers, Lote 9999 and TipoRegistro TrailerArquivo. The parsing constructor reads the fields
' in sequence and runs its checks inside a Try whose Catch is empty, so it never throws. Callers
' must test StatusRegistro instead, since only a passed check sequence sets it to 1.
Partial Public Class Pagamentos
    Partial Public Class Febraban
        Partial Public Class TrailerArquivo

            ''' <summary>
            ''' P009a017 and P036a240 keep the raw text of record positions 9–17 and 36–240 as read,
            ''' without interpretation.
            ''' </summary>
            Private _P009a017 As String
            Private _QtLotes As Integer
            Private _QtRegistros As Integer
            Private _QtContas As Integer
            Private _P036a240 As String
            ''' <summary>
            ''' Stays 0 from construction; only the parsing constructor can set it to 1, after every
            ''' validation check passes.
            ''' </summary>
            Private _StatusRegistro As Integer

            Public Property P009a017 As String
                Get
                    Return _P009a017
                End Get
                Set(value As String)
                    _P009a017 = value
                End Set
            End Property

            Public Property QtLotes As Integer
                Get
                    Return _QtLotes
                End Get
                Set(value As Integer)
                    _QtLotes = value
                End Set
            End Property

            Public Property QtRegistros As Integer
                Get
                    Return _QtRegistros
                End Get
                Set(value As Integer)
                    _QtRegistros = value
                End Set
            End Property

            Public Property QtContas As Integer
                Get
                    Return _QtContas
                End Get
                Set(value As Integer)
                    _QtContas = value
                End Set
            End Property

            Public Property P036a240 As String
                Get
                    Return _P036a240
                End Get
                Set(value As String)
                    _P036a240 = value
                End Set
            End Property

            Public Property StatusRegistro As Integer
                Get
                    Return _StatusRegistro
                End Get
                Set(value As Integer)
                    _StatusRegistro = value
                End Set
            End Property

            ''' <summary>
            ''' Presets the trailer's fixed lot number and record type so that a trailer filled in
            ''' property by property still carries them; Banco and the counts stay at zero.
            ''' </summary>
            Public Sub New()
                Lote = 9999                    'Default para Trailer
                TipoRegistro = ETipoRegistro.TrailerArquivo  'Tipo default do Tailer
            End Sub

            '     Cria Trailer Arquivo
            Public Sub New(ByVal wBanco As Integer,
                       ByVal wQtLotes As Integer,
                       ByVal wQtRegistros As Integer)

                ' QtContas and the two filler fields are not set here, so they remain 0 and
                ' Nothing.
                Banco = wBanco
                Lote = 9999                    'Default para Trailer
                TipoRegistro = ETipoRegistro.TrailerArquivo  'Tipo default do Tailer
                QtLotes = wQtLotes
                QtRegistros = wQtRegistros

            End Sub

            '    Leitura do TrailerArquivo
            Public Sub New(ByVal Registro As String)
                ' Any exception, such as a null Registro failing at the Length test, is swallowed
                ' by the empty Catch, leaving StatusRegistro at 0.
                Try
                    ' Reset first, so every early exit, including a length other than 240, reports
                    ' an invalid record.
                    StatusRegistro = 0
                    If Registro.Length <> 240 Then
                        Exit Sub
                    End If

                    ' The widths read in order are 3, 4, 1, 9, 6, 6, 6 and 205, which add up to
                    ' 240, the length required above. They line up with the positions in the field
                    ' names: 3+4+1 = 8 characters end before position 9, and 8+9 = 17 ends
                    ' P009a017. The three six-character counts then run to position 35, and
                    ' P036a240 takes the remaining 205 characters.
                    Banco = FExtrairTexto(Registro, 3, "")
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")

                    P009a017 = FExtrairTexto(Registro, 9, "")
                    QtLotes = FExtrairTexto(Registro, 6, "")
                    QtRegistros = FExtrairTexto(Registro, 6, "")
                    ' Val returns 0 when the text has no leading number instead of failing, so a
                    ' blank account count passes the non-negative check below.
                    QtContas = Val(FExtrairTexto(Registro, 6, ""))

                    P036a240 = FExtrairTexto(Registro, 205, "")


                    If Registro <> "" Then Exit Sub
                    ' Each check exits with StatusRegistro still 0. Passing them requires a
                    ' positive bank, lot 9999, record type 9, a blank P009a017, positive lot and
                    ' record counts and a non-negative account count.
                    If Banco <= 0 Then Exit Sub
                    If Lote <> 9999 Then Exit Sub
                    If TipoRegistro <> ETipoRegistro.TrailerArquivo Then Exit Sub

                    If P009a017 <> "" Then Exit Sub
                    If QtLotes <= 0 Then Exit Sub
                    If QtRegistros <= 0 Then Exit Sub
                    If QtContas < 0 Then Exit Sub

                    StatusRegistro = 1

                Catch ex As Exception
                End Try
            End Sub

        End Class

        ''' <summary>
        ''' An integer read from a record converts to any of these enums without error even when no
        ''' member has that value, so check membership if an unknown code matters.
        ''' </summary>
        Public Enum EEmissaoAviso As Integer
            NaoEmitir = 0
            Remetente = 2
            Favorecido = 5
            Ambos = 6
            Favorecido1ViaRemetente2Vias = 7
        End Enum

        Public Enum EFinalidadeDoc As Integer
            CreditoContaCorrente = 1
            AluguelCondominio = 2
            DuplicatasTitulos = 3
            Dividendos = 4
            MensalidadesEscolares = 5
            Salarios = 6
            FornecedorHonorarios = 7
            CambioFundosBolsas = 8
            RepasseArrecadacaoPagamentoTributos = 9
            TransfInternacionalReal = 10
            DocTedPoupanca = 11
            DocTedDepositoJudicial = 12
            PensaoAlimenticia = 13
            RestituicaoIR = 14
            ''' <summary>
            ''' There is no member with the value 15.
            ''' </summary>
            BolsaAuxilio = 16
            Cooperado = 17
            Honorarios = 18
            Prebenda = 19
            Outros = 99
        End Enum

        ''' <summary>
        ''' Values 16 to 27 denote the same tax payments as the matching members of ECodigoTributo.
        ''' </summary>
        Public Enum EFormaPagamento As Integer
            CreditoContaCorrente = 1
            ChequeAdministrativo = 2
            DocTed = 3
            CartaoSalarioS = 4
            CreditoContaPoupanca = 5
            CreditoContaCorrenteMesmaTitularidade = 6
            DocD = 7
            OrdemPagamentoRecibo = 10
            ContasTributosCodigoBarras = 11
            PagamentoConcessionarias = 13
            DARF = 16
            GPS = 17
            SIMPLES = 18
            IptuIssOutrosTributosMunicipais = 19
            CaixaAtenticacao = 20
            Darj = 21
            GareSpIcms = 22
            GareSpDr = 23
            GareSpItcmd = 24
            IpvaSpMg = 25
            LicenciamentoSpMg = 26
            DpvatSpMg = 27
            TitulosProprios = 30
            TitulosOutrosBancos = 31
            NotaFiscalLiquidacaoEletronica = 32
            OctFgtsGfip = 35
            ExtratoContaCorrente = 40
            TedOutraTitularidade = 41
            TedMesmaTitularidade = 43
            TedMesmaTitularidadeContaInvestimento = 44
            PixTransferencia = 45
            PixQrCode = 47
            DebitoContaCorrente = 50
            CartaoSalarioI = 60
            ExtratoGestaoCaixa = 70
            DepositoJudicialContaCorrente = 71
            DepositoJudicialCOntaPoupanca = 72
            ExtratoContaInvestimento = 73
            GnreTributosCodigoBarras = 91
        End Enum

        ''' <summary>
        ''' Members are not in numeric order, for example TransferenciaMesmaTitularidade 2060 sits
        ''' between 295 and 367, so don't rely on declaration order when comparing codes.
        ''' </summary>
        Public Enum EHistorico As Integer
            Dividendos = 13
            SinistrosSegurados = 91
            ViajanteEmTransito = 109
            RepresentantesVendedores = 137
            Beneficios = 149
            Fornecedores = 183
            Devolucao = 197
            Credenciados = 295
            TransferenciaMesmaTitularidade = 2060
            PensaoAlimenticia = 367
            ResgatePrevidencia = 491
            BeneficioPrevidencia = 493
            EstornoContribuicaoPrevidencia = 495
            TransferenciaDeSaldo = 1070
            CreditosDiversos = 2214
            RecebimentoFornecedores = 8051
            PagamentosDiversosFornecedor = 2039
            BolsaAuxilio = 2644
        End Enum

        ''' <summary>
        ''' Inclusion, change and removal instructions share this one numeric space, and the
        ''' favored-account instructions occupy 50–54 and the favored-party instructions 60–63 and
        ''' 70.
        ''' </summary>
        Public Enum EInstrucao As Integer
            IncluiLiberado = 0
            AlteraDesautoriza = 5
            AlteraAutoriza = 6
            IncluiBloqueado = 9
            AlteraBloqueia = 10
            AlteraDesbloqueia = 11
            Autoriza = 14
            AlteraValor = 17
            AlteraData = 19
            Baixar = 23
            ManutencaoNaoPagar = 25
            RetiradaNaoPagar = 27
            EstornoDevolucao = 33
            AlegacaoSacado = 40
            IncluiContaFavorecido = 50
            AlteraContaFavorecido = 51
            BloqueiaContaFavorecido = 52
            DesbloquiaContaFavorecido = 53
            ExcluiContaFavorecido = 54
            IncluiFavorecido = 60
            AlteraFavorecido = 61
            BloqueiaFavorecido = 62
            DesbloqueiaFavorecido = 63
            AberturaMassivaDeContas = 64
            ExcluiFavorecido = 70
            ExclusaoMassivaDeContas = 71
            Exclusao = 99
        End Enum

        ''' <summary>
        ''' BradescoHeaderLoteBoletos and ItauHeaderLote both have the value 40, so a number alone
        ''' cannot tell which member is meant, and converting 40 back to a name is ambiguous.
        ''' </summary>
        Public Enum ELayOut As Integer
            BradescoHeaderArquivo = 89
            BradescoHeaderLoteTributos = 12
            BradescoHeaderLoteBoletos = 40
            BradescoHeaderLoteFornecedores = 45
            ItauHeaderArquivo = 80
            ItauHeaderLote = 40
            SantanderHeaderArquivo = 60
        End Enum

        Public Enum EMovimento As Integer
            Inclusao = 0
            Consulta = 1
            Estorno = 3
            Alteracao = 5
            Liquidacao = 7
            Exclusao = 9
        End Enum

        ''' <summary>
        ''' Shares the values 1 and 2 with EArquivoTipo, which adds a third value.
        ''' </summary>
        Public Enum ETipoArquivo As Integer
            Remessa = 1
            Retorno = 2
        End Enum

        ''' <summary>Header code of the files the bank returns (HeaderArquivo.TipoArquivo).</summary>
        Public Enum EArquivoTipo As Integer
            RemessaDePagamentos = 1
            RetornoDePagamentos = 2
            TxtComInfoDeTitulos = 3
        End Enum

        Public Enum ETipoPagamento As Integer
            Cobranca = 1
            BloquetoEletronico = 3
            ConciliacaoBancaria = 4
            Debitos = 5
            CustodiaCheques = 6
            GestaoCaixa = 7
            ConsultaInformacaoMargem = 8
            AverbacaoConsignacaoRetencao = 9
            Dividendos = 10
            ManutencaoConsignacao = 11
            ConsignacaoParcelas = 12
            GlosaConsignacaoInss = 13
            ConsultaDebitosDetranRenavam = 14
            Fornecedores = 20
            ContasTributosImpostos = 22
            Compror = 25
            ComprorRotativo = 26
            AlegacaoSacado = 29
            Salarios = 30
            AutonomoPrivado = 31
            Honorarios = 32
            BolsaAuxilio = 33
            Prebenda = 34
            Vendor = 40
            VendorTermo = 41
            SinistrosSegurados = 50
            ViajanteEmTransito = 60
            Autorizado = 70
            Credenciados = 75
            Remuneracao = 77
            RepresentantesVendedores = 80
            Beneficios = 90
            Diversos = 98
        End Enum

        ''' <summary>
        ''' The trailer constructors set TipoRegistro to 9 and the parsing checks require it, just
        ''' as they require Lote 9999.
        ''' </summary>
        Public Enum ETipoRegistro As Integer
            HeaderArquivo = 0
            HeaderLote = 1
            Segmentos = 3
            TrailerLote = 5
            TrailerArquivo = 9
        End Enum

    End Class

    ''' <summary>
    ''' Each value matches the EFormaPagamento member for the same tax, for example DARF 16 and GPS
    ''' 17, so values can be compared across the two enums directly.
    ''' </summary>
    Public Enum ECodigoTributo As Integer
        DARF = 16
        GPS = 17
        SIMPLES = 18
        IPTU = 19
        DARJ = 21
        ICMS_SP = 22
        DR_SP = 23
        ITCMD_SP = 24
        IPVA_SP_MG = 25
        CRLV_SP_MG = 26
        DPVAT_SP_MG = 27
    End Enum

    ''' <summary>
    ''' NIT, PIS and PASEP all equal 3, so a stored 3 cannot tell them apart and its name as text
    ''' will show only one of them.
    ''' </summary>
    Public Enum ETipoIdentificacao As Integer
        CNPJ = 1
        CPF = 2
        NIT = 3
        PIS = 3
        PASEP = 3
        CEI = 4
        NaoUtilizado = 5
        NB = 6
        Titulo = 7
        DEBCAD = 8
        Referencia = 9
    End Enum

End Class
