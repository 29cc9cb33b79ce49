''' <summary>
''' Parses fixed-width 400-character bank return records into typed objects: RetornoHeader reads the
''' header record of a file and RetornoTransacao reads each detail record. Both constructors first
''' read fields shared by all three supported bank codes (1, 237 and 341), then run a branch for the
''' bank code that reads bank-specific positions and checks the filler areas. Parsing stops at the
''' first field that fails to parse or validate. StatusRegistro stays 0 in that case and is set to 1
''' only as the last step of a branch that passes every check, so callers must test it before using
''' the properties. A transaction needs the header's CodigoBanco passed in, so the header is parsed
''' first, and BuscarConta uses the header's bank code and Cobranca to look up the matching account
''' row.
''' </summary>
Public Class Cobranca

#Region "Cobranca.RetornoHeader"
    ''' <summary>
    ''' Holds the fields of one header record. All parsing happens in the constructor, so an
    ''' instance is either fully read or partly read with StatusRegistro 0 as soon as it exists.
    ''' </summary>
    Public Class RetornoHeader
        Public Property TipoRegistro As String
        Public Property CodigoRetorno As String
        Public Property LiteralRetorno As String
        Public Property CodigoServico As String
        Public Property LiteralServico As String
        Public Property Agencia As UInteger
        Public Property AgenciaDv As String
        Public Property Conta As UInteger
        Public Property ContaDv As String
        ''' <summary>
        ''' Read from zero-based positions 149–155 for bank 1 and 26–45 for bank 237, and left at 0
        ''' for bank 341; BuscarConta filters on it.
        ''' </summary>
        Public Property Cobranca As Integer
        Public Property NomeEmpresa As String
        ''' <summary>
        ''' Parsed from positions 76–78. It chooses the bank branch below and is the value
        ''' RetornoTransacao expects as CodigoBancoHeader.
        ''' </summary>
        Public Property CodigoBanco As Integer
        Public Property NomeBanco As String
        Public Property DataGeracao As DateTime
        Public Property Densidade As UInteger
        Public Property UnidadeDensidade As String
        Public Property NumeroRetorno As UInteger
        ''' <summary>
        ''' Only the 237 branch (positions 379–384) and the 341 branch (positions 113–118) fill
        ''' this.
        ''' </summary>
        Public Property DataCredito As DateTime
        Public Property NumeroSequencial As UInteger
        ''' <summary>
        ''' Stays 0 until a bank branch finishes all its checks; bank codes other than 1, 237 and
        ''' 341 can never reach 1.
        ''' </summary>
        Public Property StatusRegistro As UInteger = 0
        ''' <summary>
        ''' Fields are taken by zero-based Substring offsets in reading order. After an early Exit
        ''' Sub, the fields read before the failing one keep their values and later ones stay at
        ''' their defaults. There is no exception handler here, so a Nothing record raises
        ''' NullReferenceException to the caller.
        ''' </summary>
        Public Sub New(Registro As String)
            ' A record of any other length exits before any field is set. This also keeps every
            ' Substring below inside the string, since the furthest field ends at 394 + 6 = 400.
            If Registro.Length <> 400 Then Exit Sub
            'Tipo de registro
            TipoRegistro = Registro.Substring(0, 1)
            'Codigo do retorno
            CodigoRetorno = Registro.Substring(1, 1)
            'Literal retorno
            LiteralRetorno = Registro.Substring(2, 7)
            'Codigo do servico
            CodigoServico = Registro.Substring(9, 2)
            'Literal servico
            LiteralServico = Registro.Substring(11, 15)
            'Nome da empresa
            NomeEmpresa = Registro.Substring(46, 30)
            'Codigo do banco na camara de compensacao
            If Not UInteger.TryParse(Registro.Substring(76, 3), CodigoBanco) Then Exit Sub
            'Nome do banco por extenso
            NomeBanco = Registro.Substring(79, 15)
            'Data de geracao do arquivo
            If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(Registro.Substring(94, 6)), DataGeracao) Then Exit Sub
            'Número sequencial do registro
            If Not UInteger.TryParse(Registro.Substring(394, 6), NumeroSequencial) Then Exit Sub

            'Verifica de acordo com o banco
            If TipoRegistro <> "0" Then Exit Sub
            ' Together with the type check above, a header is accepted only with type 0, return
            ' code 2, literal RETORNO, service 01 and literal COBRANCA; the padded literals are
            ' trimmed before comparison.
            If CodigoRetorno <> "2" Then Exit Sub
            If LiteralRetorno.Trim <> "RETORNO" Then Exit Sub
            If CodigoServico <> "01" Then Exit Sub
            If LiteralServico.Trim <> "COBRANCA" Then Exit Sub
            ' A company name of 30 blanks counts as missing and rejects the header.
            If NomeEmpresa = Space(30) Then Exit Sub
            ' The bank code decides which layout the remaining positions follow; each branch
            ' applies its own checks and sets StatusRegistro itself.
            If CodigoBanco = 1 Then
                'Agencia
                If Not UInteger.TryParse(Registro.Substring(26, 4), Agencia) Then Exit Sub
                AgenciaDv = Registro.Substring(30, 1)
                ' Contains on a one-character string tests membership in the allowed set, so only
                ' a digit or X passes. A blank fails here, unlike in the transaction record's set.
                If Not "0123456789X".Contains(AgenciaDv) Then Exit Sub
                'Conta
                If Not UInteger.TryParse(Registro.Substring(31, 8), Conta) Then Exit Sub
                ContaDv = Registro.Substring(39, 1)
                If Not "0123456789X".Contains(ContaDv) Then Exit Sub
                'Nome do Banco por extenso
                If NomeBanco.Trim <> "BANCO DO BRASIL" Then Exit Sub
                'Numero do aquivo retorno
                If Not UInteger.TryParse(Registro.Substring(100, 7), NumeroRetorno) Then Exit Sub
                ' This is the value BuscarConta later matches against CtaCobranca for this bank.
                If Not UInteger.TryParse(Registro.Substring(149, 7), Cobranca) Then Exit Sub
                StatusRegistro = 1
            ElseIf CodigoBanco = 237 Then
                'Cobrança
                If Not UInteger.TryParse(Registro.Substring(26, 20), Cobranca) Then Exit Sub
                'Densidade
                If Not UInteger.TryParse(Registro.Substring(100, 5), Densidade) Then Exit Sub
                'Unidade de densidade
                UnidadeDensidade = Registro.Substring(105, 3)
                'Número do aquivo retorno
                If Not UInteger.TryParse(Registro.Substring(108, 5), NumeroRetorno) Then Exit Sub
                'Uso do Banco
                If Registro.Substring(113, 266) <> Space(266) Then Exit Sub
                'Data do crédito.
                If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(Registro.Substring(379, 6)), DataCredito) Then Exit Sub
                'Uso da empresa
                If Registro.Substring(385, 9) <> Space(9) Then Exit Sub
                'Nome do Banco por extenso
                If NomeBanco.Trim <> "BRADESCO" Then Exit Sub
                ' Reached only when the 266-character bank area and the 9-character company area
                ' are entirely blank and the trimmed bank name matches. The 20-character Cobranca
                ' field must also fit a UInteger, so any value above 4,294,967,295 fails its
                ' TryParse and stops parsing before this line.
                StatusRegistro = 1
            ElseIf CodigoBanco = 341 Then
                'Agencia
                If Not UInteger.TryParse(Registro.Substring(26, 4), Agencia) Then Exit Sub
                'Conta
                If Not UInteger.TryParse(Registro.Substring(30, 7), Conta) Then Exit Sub
                'Dv da conta
                If Not UInteger.TryParse(Registro.Substring(37, 1), ContaDv) Then Exit Sub
                'Mensagem
                If Registro.Substring(38, 8) <> Space(8) Then Exit Sub
                'Densidade
                If Not UInteger.TryParse(Registro.Substring(100, 5), Densidade) Then Exit Sub
                'Unidade de densidade
                UnidadeDensidade = Registro.Substring(105, 3)
                'Número do aquivo retorno
                If Not UInteger.TryParse(Registro.Substring(108, 5), NumeroRetorno) Then Exit Sub
                'Data do crédito.
                If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(Registro.Substring(113, 6)), DataCredito) Then Exit Sub
                'Uso da empresa
                If Registro.Substring(119, 275) <> Space(275) Then Exit Sub
                'Agencia
                If Agencia = 0 Then Exit Sub
                'Conta
                If Conta = 0 Or Conta > 99999 Then Exit Sub
                'Nome do Banco por extenso
                If NomeBanco.Trim <> "BANCO ITAU S.A." Then Exit Sub
                'Numero do arquivo retorno
                If NumeroRetorno = 0 Then Exit Sub
                ' For this bank, Agencia must be nonzero, Conta must lie between 1 and 99999 even
                ' though seven digits are read, and NumeroRetorno must be nonzero before this line
                ' runs.
                StatusRegistro = 1
            End If

        End Sub
        ''' <summary>
        ''' Builds a SQL statement that takes the first TB_CTA row whose bank code and Cobranca
        ''' equal the header's, with the company's person type, CPF/CNPJ and name from TB_EPR, and
        ''' passes it to the CTA constructor. The left join keeps the account row even when no
        ''' TB_EPR row matches.
        ''' </summary>
        Public Shared Function BuscarConta(ByRef H As RetornoHeader) As CTA
            ' If the header's parse stopped early, CodigoBanco and Cobranca may still be 0, and
            ' the query then searches for those zeros literally.
            Return New CTA($"select top 1 TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA
left join TB_EPR on EprEmpresa=CtaEmpresa
where CtaBcoCodigo={H.CodigoBanco} and CtaCobranca={H.Cobranca}")
        End Function
    End Class
#End Region

#Region "Cobranca.RetornoTransacao"
    ''' <summary>
    ''' Holds one detail record. Like the header, it is filled entirely in the constructor and is
    ''' usable only when StatusRegistro is 1.
    ''' </summary>
    Public Class RetornoTransacao
        ''' <summary>
        ''' Common fields are read for every bank first, then at most one of the three bank Ifs
        ''' runs, depending on the header's bank code. Any other code reads the common fields but
        ''' leaves StatusRegistro at 0. Every exception, including one from a Nothing record or from
        ''' the validators, is caught and discarded.
        ''' </summary>
        Public Sub New(CodigoBancoHeader As Integer, Registro As String)
            Try
                ' Set explicitly before anything else, so every exit path, normal or through the
                ' Catch, reports 0 unless a branch completes.
                StatusRegistro = 0
                If Registro.Length <> 400 Then Exit Sub
                'Tipo de registro.
                TipoRegistro = Registro.Substring(0, 1)
                ' Only record types 1 and 7 are parsed as transactions; a header line of type 0
                ' exits here.
                If Not {"1", "7"}.Contains(TipoRegistro) Then Exit Sub
                'Tipo de pessoa
                If Not UInteger.TryParse(Registro.Substring(1, 2), Pessoa) Then Exit Sub
                'CNPJ/CPF
                If Not ULong.TryParse(Registro.Substring(3, 14), CpfCnpj) Then Exit Sub
                'Código da ocorrência.
                If Not UInteger.TryParse(Registro.Substring(108, 2), Ocorrencia) Then Exit Sub
                'Data de ocorrencia.
                If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(Registro.Substring(110, 6)), DataOcorrencia) Then Exit Sub
                'Documento
                Documento = Registro.Substring(116, 10)
                'Data de vencimento.
                Dim sVencimento As String = JalviRenFuncoes.FCompletarData(Registro.Substring(146, 6))
                ' A failed parse is tolerated only when the completed date text is empty;
                ' Vencimento then keeps its default DateTime.
                If Not DateTime.TryParse(sVencimento, Vencimento) And sVencimento <> "" Then Exit Sub
                'Valor do título
                If Not Decimal.TryParse(Registro.Substring(152, 13).Insert(11, ","), VrTitulo) Then Exit Sub
                'Codigo de compensação
                If Not UInteger.TryParse(Registro.Substring(165, 3).Replace("   ", "000"), CodigoBanco) Then Exit Sub
                'Espécie de título
                EspecieTitulo = Registro.Substring(173, 2)
                'Valor da tarifa
                If Registro.Substring(188, 26) <> "".PadLeft(26, "0"c) Then Exit Sub
                'IOF
                If Not Decimal.TryParse(Registro.Substring(214, 13).Insert(11, ","), VrIof) Then Exit Sub
                'Abatimento (valor)
                If Not Decimal.TryParse(Registro.Substring(227, 13).Insert(11, ","), VrAbatimento) Then Exit Sub
                'Desconto (valor)
                If Not Decimal.TryParse(Registro.Substring(240, 13).Insert(11, ","), VrDescontos) Then Exit Sub
                'Valor principal
                If Not Decimal.TryParse(Registro.Substring(253, 13).Insert(11, ","), VrPrincipal) Then Exit Sub
                'Multa/mora
                If Not Decimal.TryParse(Registro.Substring(266, 13).Insert(11, ","), VrMultaMora) Then Exit Sub
                'Valor de outros recebimentos
                If Not Decimal.TryParse(Registro.Substring(279, 13).Insert(11, ","), VrOutros) Then Exit Sub
                'Número sequencial do registro
                If Not UInteger.TryParse(Registro.Substring(394, 6), NumeroSequencial) Then Exit Sub

                'Verifica de acordo com o banco
                If CodigoBancoHeader = 1 Then
                    'Carteira codigo
                    Me.CarteiraCodigo = ""
                    'Agencia com DAC (fnagencia_debito)
                    If Not UInteger.TryParse(Registro.Substring(17, 4), Agencia) Then Exit Sub
                    ' A zero agency rejects the record.
                    If Agencia = 0 Then Exit Sub
                    AgenciaDv = Registro.Substring(21, 1)
                    ' The allowed set includes a blank, so a missing verifier digit is accepted
                    ' here, while the header accepts only a digit or X.
                    If Not "0123456789X ".Contains(AgenciaDv) Then Exit Sub
                    'Número da conta corrente com DAC (fndéb_conta_corr_deb)
                    If Not UInteger.TryParse(Registro.Substring(22, 8), Conta) Then Exit Sub
                    ' A zero account rejects the record.
                    If Conta = 0 Or Conta > 99999999 Then Exit Sub
                    ContaDv = Registro.Substring(30, 1)
                    If Not "0123456789X ".Contains(ContaDv) Then Exit Sub
                    'Uso da empresa
                    UsoEmpresa = Registro.Substring(38, 25)
                    'Nosso numero
                    If Not ULong.TryParse(Registro.Substring(63, 17), NossoNumeroA) Then Exit Sub
                    ' No verifier digit is read for nosso número on this bank, so NossoNumeroDv is
                    ' emptied. NossoNumeroB and NossoNumeroC are both derived from the trimmed
                    ' Documento through Funções.FInteiro.
                    Me.NossoNumeroDv = ""
                    Me.NossoNumeroB = Funções.FInteiro(Me.Documento.Trim)
                    Me.NossoNumeroC = Funções.FInteiro(Me.Documento.Trim)
                    'Carteira
                    If Not UInteger.TryParse(Registro.Substring(106, 2), Carteira) Then Exit Sub
                    'Data de crédito
                    Dim sDataDeCredito As String = Registro.Substring(175, 6).Replace("000000", "")
                    ' Replace turns an all-zero six-character date into an empty string, which
                    ' means no credit date: DataCredito gets Nothing, that is DateTime.MinValue.
                    ' Any other text must complete and parse as a date, or the record is rejected.
                    If sDataDeCredito = "" Then Me.DataCredito = Nothing
                    If sDataDeCredito <> "" Then
                        If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(sDataDeCredito), Me.DataCredito) Then Exit Sub
                    End If
                    'Código do banco cobrador
                    Me.AgenciaCobradora = 0
                    Me.AgenciaCobradoraDv = ""
                    Me.Erros = ""
                    Me.UrlQrCode = ""
                    Me.TxIdQrCode = ""
                    StatusRegistro = 1
                End If

                ' Person type must be 1 or 2 and decides whether CpfCnpj goes through the CPF or
                ' the CNPJ validator. The remaining checks require zero or blank filler at fixed
                ' positions, so any other character there rejects the record. NossoNumeroB is
                ' NossoNumeroA formatted to 12 digits; for example, an 11-digit field 00000012345
                ' becomes 000000012345.
                If CodigoBancoHeader = 237 Then
                    'Tipo de pessoa
                    If Not {1, 2}.Contains(Pessoa) Then Exit Sub
                    'CNPJ/CPF
                    If Pessoa = 1 And Not Funções.FCpfValido(CpfCnpj, False) Then Exit Sub
                    If Pessoa = 2 And Not Funções.FCnpjValido(CpfCnpj, False) Then Exit Sub
                    'Filler
                    If Registro.Substring(17, 3) <> "000" Then Exit Sub
                    'Relacionamento com o banco
                    If Registro.Substring(20, 1) <> "0" Then Exit Sub
                    'Carteira
                    If Not UInteger.TryParse(Registro.Substring(21, 3), Carteira) Then Exit Sub
                    'Agencia
                    If Not UInteger.TryParse(Registro.Substring(24, 5), Agencia) Then Exit Sub
                    'Conta
                    If Not UInteger.TryParse(Registro.Substring(29, 7), Conta) Then Exit Sub
                    'Dígito de auto conferência ag/conta (36)
                    ContaDv = Registro.Substring(36, 1)
                    ' The zero-agency check comes after ContaDv is read, so ContaDv is already set
                    ' when this exit is taken.
                    If Agencia = 0 Then Exit Sub
                    'Primeiro termo (digito) do módulo 11.
                    If Not "0123456789P".Contains(ContaDv) Then Exit Sub
                    'Uso da empresa.
                    UsoEmpresa = Registro.Substring(37, 25)
                    'Filler.
                    If Registro.Substring(62, 8) <> "00000000" Then Exit Sub
                    'Nosso número.
                    If Not ULong.TryParse(Registro.Substring(70, 11), NossoNumeroA) Then Exit Sub
                    'Nosso número DV
                    NossoNumeroDv = Registro.Substring(81, 1)
                    'Primeiro termo (digito) do módulo 11.
                    If Not "0123456789P".Contains(NossoNumeroDv) Then Exit Sub
                    'Primeira mensagem
                    If Registro.Substring(82, 25) <> "".PadRight(25, "0"c) Then Exit Sub
                    'Carteira código
                    CarteiraCodigo = Registro.Substring(107, 1)
                    'Nosso número
                    NossoNumeroB = Format(NossoNumeroA, "000000000000")
                    'Segunda mensagem
                    If Not ULong.TryParse(Registro.Substring(126, 19), NossoNumeroC) Then Exit Sub
                    'Conta corrente cobrador
                    If Conta = 0 Or Conta > 9999999 Then Exit Sub
                    'Agência cobradora
                    If Not UInteger.TryParse(Registro.Substring(168, 5), AgenciaCobradora) Then Exit Sub
                    'Tarifa de cobrança
                    AgenciaCobradoraDv = ""
                    ' Like every money field here, the 13 digits get a comma inserted before the
                    ' last two. For example, 0000000012345 becomes 00000000123,45 and parses as
                    ' 123.45 when the current culture uses a comma as its decimal separator; under
                    ' a culture that uses a period, the result differs.
                    If Not Decimal.TryParse(Registro.Substring(175, 13).Insert(11, ","), VrTarifa) Then Exit Sub
                    'Filler (espaço)
                    If Registro.Substring(292, 3) <> Space(3) Then Exit Sub
                    'Data de crédito.
                    Dim sDataDeCredito As String = Registro.Substring(295, 6).Trim
                    ' The six characters are only trimmed, so blanks mean no credit date
                    ' (DateTime.MinValue). An all-zero date, unlike in the bank 1 branch, is sent
                    ' through FCompletarData and parsing like any other value.
                    If sDataDeCredito = "" Then Me.DataCredito = Nothing
                    If sDataDeCredito <> "" Then
                        If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(sDataDeCredito), Me.DataCredito) Then Exit Sub
                    End If
                    'Valor transferido para o cedente relativo ao rateio de crédito.
                    If Registro.Substring(301, 17).Trim.Replace("0", "") <> "" Then Exit Sub
                    'Código de erros no retorno
                    Erros = Registro.Substring(318, 10)
                    'Reservado (uso do Banco).
                    If Registro.Substring(328, 66) <> Space(66) Then Exit Sub
                    ' Reached only when the rateio amount holds nothing but zeros or blanks and
                    ' the 66-character reserved area is blank. Erros keeps zero-based positions
                    ' 318–327, which the occurrence texts call 319 to 328 counting from one.
                    StatusRegistro = 1
                End If

                ' Applies the same person-type and CPF/CNPJ rule as bank 237, then requires blank
                ' or zero filler areas, a nonzero Agencia and a Conta between 1 and 99999.
                If CodigoBancoHeader = 341 Then
                    'Tipo de pessoa
                    If Not {1, 2}.Contains(Pessoa) Then Exit Sub
                    'CNPJ/CPF
                    If Pessoa = 1 And Not Funções.FCpfValido(CpfCnpj, False) Then Exit Sub
                    If Pessoa = 2 And Not Funções.FCnpjValido(CpfCnpj, False) Then Exit Sub
                    'Agência do BCO (fnagencia_debito)
                    If Not UInteger.TryParse(Registro.Substring(17, 4), Agencia) Then Exit Sub
                    'Número da conta corrente + disgito da conta (fndéb_conta_corr_deb)
                    If Not UInteger.TryParse(Registro.Substring(21, 7), Conta) Then Exit Sub
                    'Dígito de consistência da conta (fndíg_deb)
                    If Not UInteger.TryParse(Registro.Substring(28, 1), ContaDv) Then Exit Sub
                    'Filler 7x (fnfiller_7x)
                    If Agencia = 0 Then Exit Sub
                    'Mensagem (uso do BCO) (fnmensagem)
                    If Registro.Substring(29, 8) <> Space(8) Then Exit Sub
                    'Uso da empresa (fnnum_ctrl_particip)
                    UsoEmpresa = Registro.Substring(37, 25)
                    'Nosso número - Parte 1 (fnnosso_numero1)
                    If Not UInteger.TryParse(Registro.Substring(62, 8), NossoNumeroA) Then Exit Sub
                    'Nosso número - Parte 2 (fnnosso_numero2)
                    If Registro.Substring(70, 12) <> Space(12) Then Exit Sub
                    'Número da carteira (fnnum_carteira)
                    If Not UInteger.TryParse(Registro.Substring(82, 3), Carteira) Then Exit Sub
                    'Número do documento (fnnum_docto_cobr)
                    If Not UInteger.TryParse(Registro.Substring(85, 8), NossoNumeroB) Then Exit Sub
                    'Dígito de auto-conferência do Nosso Número (fndíg_auto_confere)
                    NossoNumeroDv = Registro.Substring(93, 1)
                    'Dígito de auto-conferência do Nosso Número (fndíg_auto_confere)
                    If Not "0123456789".Contains(NossoNumeroDv) Then Exit Sub
                    'Uso do BCO (fnzero_6)
                    If Registro.Substring(94, 13) <> Space(13) Then Exit Sub
                    'Código de carteira (fncod_carteira)
                    CarteiraCodigo = Registro.Substring(107, 1)
                    'Uso do BCO (fnzero_7y)
                    If Not UInteger.TryParse(Registro.Substring(126, 8), NossoNumeroC) Then Exit Sub
                    'Uso do BCO (fnzero_7)
                    If Registro.Substring(134, 12) <> Space(12) Then Exit Sub
                    'Número da conta corrente no Banco cobrador
                    If Conta = 0 Or Conta > 99999 Then Exit Sub
                    'Agência cobradora (fnagência_deb)
                    If Not UInteger.TryParse(Registro.Substring(168, 4), AgenciaCobradora) Then Exit Sub
                    'Dígito na Ag/Contá cobradora (fndv_agencia)
                    If Not UInteger.TryParse(Registro.Substring(172, 1), AgenciaCobradoraDv) Then Exit Sub
                    'Valor da tarifa (fnvl_tarifa)
                    If Not Decimal.TryParse(Registro.Substring(175, 13).Insert(11, ","), VrTarifa) Then Exit Sub
                    'Uso do BCO (17x)
                    If Registro.Substring(292, 3) <> Space(3) Then Exit Sub
                    'Data do crédito
                    Dim sDataDeCredito As String = Registro.Substring(295, 6).Trim
                    ' Follows the same blank-means-no-date rule as the bank 237 branch.
                    If sDataDeCredito = "" Then Me.DataCredito = Nothing
                    If sDataDeCredito <> "" Then
                        If Not DateTime.TryParse(JalviRenFuncoes.FCompletarData(sDataDeCredito), Me.DataCredito) Then Exit Sub
                    End If
                    'Número de cancelamento de instrução (fninstr_cancel)
                    If Not UInteger.TryParse(Registro.Substring(301, 4), InstrucaoCancelada) Then Exit Sub
                    'Uso do BCO (17 zeros - 77) - 305 a 317 = 13 + 1 brancos = 14
                    If Registro.Substring(305, 13) <> "".PadRight(13, "0"c) Then Exit Sub
                    'Código de Erros (32X)
                    If Registro.Substring(318, 6) <> "000000" Then Exit Sub
                    'Nome do sacado (fnnome_sacado)
                    NomeSacado = Registro.Substring(324, 30)
                    'Uso do BCO
                    If Registro.Substring(354, 23) <> Space(23) Then Exit Sub
                    'Código do erro
                    Erros = Registro.Substring(377, 8)
                    'Uso do BCO
                    If Registro.Substring(385, 7) <> Space(7) Then Exit Sub
                    'Não informado (09)
                    CodigoLiquidacao = Registro.Substring(392, 2)
                    ' Before this point, the error block at 318–323 must read 000000 and the bank
                    ' areas around the payer name must be blank. The 8-character Erros at 377 and
                    ' the 2-character CodigoLiquidacao at 392 are copied without checks.
                    StatusRegistro = 1
                End If
            Catch e As Exception
            End Try
        End Sub

        ''' <summary>Código de ocorrência bradesco</summary>
        Public Enum EOcorrencias237
            'Tipo 1
            EntradaConfirmada = 2
            EntradaRejeitada = 3
            LiquidacaoNormal = 6
            ''' <summary>
            ''' aOcorrencias237 describes code 17 as a liquidation after write-off or an
            ''' unregistered title.
            ''' </summary>
            TituloNaoRegistrado = 17
        End Enum
        ''' <summary>Códigos de ocorrência Itau</summary>
        Public Enum EOcorrencias341
            'Tipo 1
            EntradaConfirmada = 2
            ''' <summary>
            ''' Member values equal the two-digit occurrence codes that Ocorrencia holds after
            ''' parsing positions 108–109, so Ocorrencia can be compared after casting to this enum.
            ''' </summary>
            EntradaRejeitada = 3
            AlteracaoDadosNovaEntrada = 4
            AlteracaoDadosBaixa = 5

            LiquidacaoNormal = 6
            LiquidacaoCartorio = 8

            BaixaSimples = 9
            BaixaPorTerSidoLiquidado = 10
            EmSerSoNoRetornoMensal = 11
            AbatimentoConcedido = 12

            AbatimentoCancelado = 13
            VencimentoAlterado = 14

            BaixasRejeitadas = 15
            InstrucoesRejeitadas = 16
            AlteracaoDadosRejeitados = 17
            CobrancaContratualAbatimentoEbaixaBloqueados = 18
            ConfirmaRecebimentoInstrucaoProtesto = 19
            ConfirmaRecebimentoInstrucaoSustacaoProtestoTarifa = 20
            ConfirmaRecebimentInstrucaoNaoProtestar = 21

            ''' <summary>
            ''' No member has the value 22; the numbering also skips 7, 31, 49, 50, 58 and 59.
            ''' </summary>
            ProtestoEnviadoAcartorioTarifa = 23
            InstrucaoProtestoRejeitadaSustadaPendente = 24
            AlegacoesSacado = 25

            TarifaAvisoCobranca = 26
            TarifaExtratoPosicao = 27
            TarifaRelacaoLiquidacoes = 28
            TarifaManutencaoTitulosVencidos = 29
            DebitoMensalTarifasEntradasEbaixas = 30

            BaixaPorTerSidoProtestado = 32

            CustasProtesto = 33
            CustasSustacao = 34
            CustasCartorioDistribuidor = 35
            CustasEdital = 36

            TarifaEmissaoBloqueto = 37
            TarifaInstrucao = 38
            TarifaOcorrencias = 39
            TarifaMensalEmissaoBloqueto = 40
            DebitoMensalTarifasExtrato = 41
            DebitoMensalTarifasOutrasInstrucoes = 42
            DebitoMensalTarifasTitulosVencidos = 43
            DebitoMensalTarifasOutrasOcorrencias = 44
            DebitoMensalTarifasProtesto = 45
            DebitoMensalTarifasSustacaoProtesto = 46
            BaixaTransferenciaDesconto = 47
            CustasSustacaoJudicial = 48
            TarifaMensalEntradasBancosCorrespondentes = 51
            TarifaMensalBaixasCarteira = 52

            TarifaMensalBaixasBancosCorrespondentes = 53
            TarifaMensalLiquidacoesCarteira = 54
            TarifaMensalLiquidacoesBancosCorrespondentes = 55
            CustasIrregularidade = 56

            InstrucaoCancelada = 57
            EntradaRejeitadaCarne = 60
            TarifaEmissaoAvisoMovimentacaoTitulos = 61
            DebitoMensalTarifaAvisoMovimentacaoTitulos = 62
            TituloSustadoJudicialmente = 63
        End Enum
        'Codigo do banco
        Public aOcorrencias237() As String = {
            "02-Entrada Confirmada (verificar motivo na posição 319 a 328 )",
            "03-Entrada Rejeitada ( verificar motivo na posição 319 a 328)",
            "06-Liquidação normal (sem motivo)",
            "09-Baixado Automaticamente via Arquivo (verificar motivo posição 319 a 328)",
            "10-Baixado conforme instruções da Agência (verificar motivo posição 319 a 328)",
            "11-Em Ser - Arquivo de Títulos pendentes (sem motivo)",
            "12-Abatimento Concedido (sem motivo)",
            "13-Abatimento Cancelado (sem motivo)",
            "14-Vencimento Alterado (sem motivo)",
            "15-Liquidação em Cartório (sem motivo)",
            "17-Liquidação após baixa ou Título não registrado (sem motivo)",
            "18-Acerto de Depositária (sem motivo)",
            "19-Confirmação Recebimento Instrução de Protesto (verificar motivo posição 295 a 295)",
            "20-Confirmação Recebimento Instrução Sustação de Protesto (sem motivo)",
            "21-Acerto do Controle do Participante (sem motivo)",
            "23-Entrada do Título em Cartório (sem motivo)",
            "24-Entrada rejeitada por CEP Irregular (verificar motivo posição 319 a 328)",
            "27-Baixa Rejeitada (verificar motivo posição 319 a 328)",
            "28-Débito de tarifas/custas (verificar motivo na posição 319 a 328)",
            "30-Alteração de Outros Dados Rejeitados (verificar motivo posição 319 a 328)",
            "32-Instrução Rejeitada (verificar motivo posição 319 a 328)",
            "33-Confirmação Pedido Alteração Outros Dados (sem motivo)",
            "34-Retirado de Cartório e Manutenção Carteira (sem motivo)",
            "35–Desagendamento do débito automático (verificar motivos posição 319 a 328)",
            "68-Acerto dos dados do rateio de Crédito (verificar motivo posição de status do registro tipo 3)",
            "69-Cancelamento dos dados do rateio (verificar motivo posição de status do registro tipo 3)"}
        'Codigo do banco
        Public aOcorrencias341() As String = {
            "02-Entrada confirmada",
            "03-Entrada rejeitada",
            "04-Alteração de dados - nova entrada",
            "05-Alteração de dados - baixa",
            "06-Liquidação normal",
            "08-Liquidação em cartório",
            "09-Baixa simples",
            "10-Baixa por ter sido liquidado",
            "11-Em ser (só no retorno mensal)",
            "12-Abatimento concedido",
            "13-Abatimento cancelado",
            "14-Vencimento alterado",
            "15-Baixas rejeitadas",
            "16-Instruções rejeitadas",
            "17-Alteração de dados rejeitados",
            "18-Cobrança contratual - abatimento e baixa bloqueados",
            "19-Confirma recebimento de instrução de protesto",
            "20-Confirma recebimento de instrução de sustação de protesto/tarifa",
            "21-Confirma recebimento de instrução de não protestar",
            "23-Protesto enviado a cartório/tarifa",
            "24-Instrução de protesto rejeitada/sustada/pendente",
            "25-Alegações do sacado",
            "26-Tarifa de aviso de cobrança",
            "27-Tarifa de extrato posição",
            "28-Tarifa de relação das liquidações",
            "29-Tarifa de manutenção de títulos vencidos",
            "30-Débito mensal de tarifas (para entradas e baixas)",
            "32-Baixa por ter sido protestado",
            "33-Custas de protesto",
            "34-Custas de sustação",
            "35-Custas de cartório distribuidor",
            "36-Custas de edital",
            "37-Tarifa de emissão de bloqueio/tarifa de envio de duplicata",
            "38-Tarifa de instrução",
            "39-Tarifa de ocorrências"}

        ''' <summary>
        ''' Set before the type check, so on a rejected record it may hold a character other than 1
        ''' or 7.
        ''' </summary>
        Public Property TipoRegistro As String
        Public Property Pessoa As UInteger
        ''' <summary>
        ''' The 14 digits at positions 3–16; they are validated against Pessoa only in the 237 and
        ''' 341 branches.
        ''' </summary>
        Public Property CpfCnpj As ULong
        Public Property Agencia As UInteger
        Public Property AgenciaDv As String
        Public Property Conta As UInteger
        Public Property ContaDv As String
        Public Property UsoEmpresa As String
        ''' <summary>
        ''' The width read depends on the bank: 17 digits for bank 1, 11 for bank 237 and 8 for bank
        ''' 341.
        ''' </summary>
        Public Property NossoNumeroA As ULong
        Public Property Carteira As UInteger
        ''' <summary>
        ''' For bank 237, the 12-digit zero-padded form of NossoNumeroA; for bank 341, the document
        ''' number at positions 85–92; for bank 1, derived from Documento.
        ''' </summary>
        Public Property NossoNumeroB As String
        Public Property NossoNumeroDv As String
        Public Property CarteiraCodigo As String
        ''' <summary>
        ''' Two-digit occurrence code from positions 108–109, matching the values of EOcorrencias237
        ''' and EOcorrencias341.
        ''' </summary>
        Public Property Ocorrencia As Integer
        Public Property DataOcorrencia As DateTime
        Public Property Documento As String
        Public Property NossoNumeroC As ULong
        Public Property Vencimento As DateTime
        ''' <summary>
        ''' Positions 152–164, with the last two digits taken as cents; every Vr property uses the
        ''' same rule.
        ''' </summary>
        Public Property VrTitulo As Decimal
        ''' <summary>
        ''' Compensation code from the detail line. It is separate from the header bank code that
        ''' chooses the branch, and three blanks read as 0.
        ''' </summary>
        Public Property CodigoBanco As UInteger
        Public Property AgenciaCobradora As UInteger
        Public Property AgenciaCobradoraDv As String
        Public Property EspecieTitulo As String
        Public Property VrTarifa As Decimal
        Public Property VrIof As Decimal
        Public Property VrAbatimento As Decimal
        Public Property VrDescontos As Decimal
        Public Property VrPrincipal As Decimal
        Public Property VrMultaMora As Decimal
        Public Property VrOutros As Decimal
        ''' <summary>
        ''' DateTime.MinValue when the record carries no credit date.
        ''' </summary>
        Public Property DataCredito As DateTime
        Public Property InstrucaoCancelada As UInteger
        Public Property NomeSacado As String
        ''' <summary>
        ''' Raw text: ten characters at 318 for bank 237, eight at 377 for bank 341, and empty for
        ''' bank 1.
        ''' </summary>
        Public Property Erros As String
        Public Property CodigoLiquidacao As String
        Public Property NumeroSequencial As UInteger
        Public Property TipoServico As Byte
        Public Property UrlQrCode As String
        Public Property TxIdQrCode As String
        Public Property NumeroSequencial5 As UInteger
        Public Property Obs As String
        ''' <summary>
        ''' 1 only when a bank branch completed; 0 for every rejected or failed record and for any
        ''' record whose header bank code is not 1, 237 or 341.
        ''' </summary>
        Public Property StatusRegistro As UInteger
    End Class
#End Region

End Class
