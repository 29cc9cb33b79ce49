' Reads and builds the fixed-width 500-character records of a Bradesco payment file: a header
' (TipoRegistro 0), transaction lines (TipoRegistro 1) and a trailer (TipoRegistro 9). The string
' constructors of Header and Transacao read fields in layout order through FExtrairTexto, check
' them, and set StatusRegistro to 1 only when every rule passes. Other constructors fill the
' fields for an outgoing file from account data or arguments. Header.FRemessa keeps a per-account,
' per-day remessa counter in TB_OCR. The built header starts at Sequencia 1, and the trailer takes
' its sequence from the record count it is given.
Partial Public Class Pagamentos
    Partial Public Class Bradesco
        Partial Public Class Header
            ''' <summary>
            ''' StatusRegistro is set to 0 first. Every Exit Sub, and any exception swallowed by the
            ''' empty Catch (for example non-numeric text in a numeric field), leaves the header
            ''' marked invalid; only reaching the end gives 1.
            ''' </summary>
            Sub New(ByRef Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length <> 500 Then Exit Sub
                    ' The widths read in this sequence add up to 500 (1+8+1+9+4+2+40+…+8+6). Names
                    ' such as P181a260 match the 1-based positions those reads reach, so the order
                    ' of these lines is the record layout.
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    CodigoEmpresa = FExtrairTexto(Registro, 8, "")
                    Pessoa = FExtrairTexto(Registro, 1, "")
                    ' The 9, 4 and 2 character pieces are the base number, the filial and the
                    ' check digits of the document number.
                    Dim wCpfCnpj As String = FExtrairTexto(Registro, 9, "")
                    Dim wFilial As String = FExtrairTexto(Registro, 4, "")
                    Dim wDc As String = FExtrairTexto(Registro, 2, "")
                    ' For Pessoa 1 the four-character filial must be "0000". CpfCnpj keeps the
                    ' nine-digit number and the two check digits, with the filial between them for Pessoa 2.
                    If Pessoa = 1 And wFilial <> "0000" Then Exit Sub
                    ' Example: base 123456789, filial 0001 and check digits 12 give
                    ' 123456789000112 for Pessoa 2 and 12345678912 for Pessoa 1. For any other
                    ' Pessoa the filial is dropped without being checked.
                    CpfCnpj = wCpfCnpj & If(Pessoa = 2, wFilial, "") & wDc
                    Nome = FExtrairTexto(Registro, 40, "")
                    TipoServico = FExtrairTexto(Registro, 2, "")
                    OrigemArquivo = FExtrairTexto(Registro, 1, "")
                    Remessa = FExtrairTexto(Registro, 5, "")
                    Retorno = FExtrairTexto(Registro, 5, "")
                    ' Gravacao joins an 8-character date read with the "amd" format and a
                    ' 6-character time read with "hms", separated by a space, into one value.
                    Gravacao = FExtrairTexto(Registro, 8, "amd") & " " & FExtrairTexto(Registro, 6, "hms")
                    Densidade = FExtrairTexto(Registro, 5, "")
                    Unidade = FExtrairTexto(Registro, 3, "")
                    Modulo = FExtrairTexto(Registro, 5, "")
                    TipoProcessamento = FExtrairTexto(Registro, 1, "")
                    UsoEmpresa = FExtrairTexto(Registro, 74, "")
                    P181a260 = FExtrairTexto(Registro, 80, "")
                    P261a477 = FExtrairTexto(Registro, 217, "")
                    ListaDebito = FExtrairTexto(Registro, 9, "")
                    P487a494 = FExtrairTexto(Registro, 8, "")
                    Sequencia = FExtrairTexto(Registro, 6, "")
                    ' Because the widths sum to 500, this check passes only when the reads above
                    ' have taken the whole record, with nothing left over.
                    If Registro <> "" Then Exit Sub
                    If TipoRegistro <> 0 Then Exit Sub
                    If CodigoEmpresa <= 0 Then Exit Sub
                    If {1, 2, 3}.Contains(Pessoa) = False Then Exit Sub
                    If CpfCnpj <= 0 Then Exit Sub
                    If Nome = "" Then Exit Sub
                    If TipoServico <> 20 Then Exit Sub
                    If {1, 2}.Contains(OrigemArquivo) = False Then Exit Sub
                    ' OrigemArquivo 1 requires a nonzero Remessa and 2 a nonzero Retorno; the
                    ' other counter may be zero.
                    If OrigemArquivo = 1 And Remessa = 0 Then Exit Sub
                    If OrigemArquivo = 2 And Retorno = 0 Then Exit Sub
                    If Gravacao = Nothing Then Exit Sub
                    If {"", "00000"}.Contains(Densidade) = False Then Exit Sub
                    If Unidade <> "" Then Exit Sub
                    If Modulo <> "" Then Exit Sub
                    If {ETipoProcessamento.Remessa, ETipoProcessamento.Rastreamento, ETipoProcessamento.Agendamento, ETipoProcessamento.Pagamento}.Contains(TipoProcessamento) = False Then Exit Sub
                    If UsoEmpresa <> "" Then Exit Sub
                    ' Of the reserved areas, only P181a260 is compared with something other than
                    ' empty: the text FValorZ produces for zero with 15 digits.
                    If P181a260 <> FValorZ(Decimal.Zero, 15, 0) Then Exit Sub
                    If P261a477 <> "" Then Exit Sub
                    If ListaDebito <> "" Then Exit Sub
                    If P487a494 <> "" Then Exit Sub
                    If Sequencia = 0 Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception
                End Try
            End Sub
            ''' <summary>
            ''' Builds the header for an outgoing file. The cedente's Pessoa, CpfCnpj and Nome come
            ''' from cCTA unless they are 0 or empty there, in which case the lEmpresaDados entry
            ''' for cCTA.Empresa supplies them; the name is passed through FSemAcentos.
            ''' </summary>
            Sub New(ByVal cCTA As CTA)
                TipoRegistro = 0
                CodigoEmpresa = cCTA.CodigoPagamentos
                Pessoa = If(cCTA.CedentePessoa = 0, lEmpresaDados(cCTA.Empresa).Pessoa, cCTA.CedentePessoa)
                CpfCnpj = If(cCTA.CedenteCpfCnpj = 0, lEmpresaDados(cCTA.Empresa).CpfCnpj, cCTA.CedenteCpfCnpj)
                Nome = FSemAcentos(If(cCTA.CedenteNome = "", lEmpresaDados(cCTA.Empresa).Nome, cCTA.CedenteNome), 0, False)
                TipoServico = 20
                OrigemArquivo = 1
                ' Remessa stays 0 here, and the parsing constructor rejects OrigemArquivo 1 with
                ' Remessa 0. The caller must therefore set a nonzero number, such as the one
                ' FRemessa returns, for the header to meet that rule.
                Remessa = 0
                Retorno = 0
                Gravacao = Now
                Densidade = ""
                Unidade = ""
                Modulo = ""
                TipoProcessamento = 0
                UsoEmpresa = ""
                P181a260 = ""
                P261a477 = ""
                ListaDebito = ""
                P487a494 = ""
                Sequencia = 1
            End Sub
            ''' <summary>
            ''' Returns the next remessa number for account wConta within the current day, or -1
            ''' when the batch fails and is rolled back. The counter lives in one TB_OCR row per
            ''' account, under table DIVERSOS and key BRADESCO/PAGFOR/REMESSA/ followed by the
            ''' account number. Its value text holds the date, a bar and the last number used.
            ''' </summary>
            Public Shared Function FRemessa(wConta As Integer) As Integer
                ' The stored date is the first 10 characters and the number starts at character
                ' 12. Example: if the row holds today's date followed by |4, @Remessa becomes 5
                ' and the row is rewritten as today|5. If it holds an earlier day, or no row
                ' exists yet, 1 is returned and stored, so numbering restarts each day. The read
                ' and the write run in one transaction.
                Dim wExpressaoSql As String = $"begin try{vbCrLf}    begin tran{vbCrLf}        declare @Conta int={FSqlNumeric(wConta, ",", True)},{vbCrLf}                @Data date=SysDateTime(),{vbCrLf}                @Tabela varchar(64)='DIVERSOS',{vbCrLf}                @Chave varchar(256),{vbCrLf}                @DataHora datetime=SysDateTime(),{vbCrLf}                @Usuario varchar(50)='JalviRen',{vbCrLf}                @Ocorrencia varchar(max),{vbCrLf}                @DataRemessa varchar(max),{vbCrLf}                @Remessa int=1{vbCrLf}{vbCrLf}        set @Chave='BRADESCO/PAGFOR/REMESSA/'+ltrim(str(@Conta)){vbCrLf}        select @DataRemessa=OcrOcorrencia from TB_OCR where OcrTabela=@Tabela and OcrChave=@Chave{vbCrLf}        if @DataRemessa is not null and @Data=convert(date, substring(@DataRemessa,1,10)) set @Remessa=convert(int, substring(@DataRemessa,12,5))+1{vbCrLf}        set @Ocorrencia=convert(varchar(10), @Data)+'|'+ltrim(str(@Remessa)){vbCrLf}{vbCrLf}        if @DataRemessa is null{vbCrLf}            insert TB_OCR values (@Tabela, @Chave, @DataHora, @usuario, @Ocorrencia){vbCrLf}        else{vbCrLf}            update TB_OCR set OcrOcorrencia=@Ocorrencia, OcrDataHora=@DataHora where OcrTabela=@Tabela and OcrChave=@Chave{vbCrLf}{vbCrLf}        select @Remessa[remessa]{vbCrLf}        commit tran{vbCrLf}end try{vbCrLf}begin catch{vbCrLf}    rollback tran{vbCrLf}    select -1[remessa]{vbCrLf}end catch{vbCrLf}"
                Return FInteiro(FSqlExecuteScalar(wExpressaoSql))
            End Function
        End Class
        ''' <summary>
        ''' One transaction line. Names starting with P and a number give the 1-based position of
        ''' areas kept as raw text, and StatusRegistro is 1 only for a string that passed every
        ''' check.
        ''' </summary>
        Public Class Transacao
            Property TipoRegistro As Integer
            Property Pessoa As Integer
            Property CpfCnpj As Long
            Property Nome As String
            Property Endereco As String
            Property Cep As String
            Property Banco As Integer
            Property Agencia As Integer
            Property AgenciaDc As String
            Property Conta As Long
            Property ContaDc As String
            Property Lancamento As String
            Property Carteira As Integer
            Property NossoNumero As Long
            Property SeuNumero As String
            Property Vencimento As Date
            Property Emissao As Date
            Property Limite As Date
            Property P190 As Integer
            Property FatorVencimento As Integer
            Property VrDocumento As Decimal
            Property VrPagamento As Decimal
            Property VrDesconto As Decimal
            Property VrAcrescimo As Decimal
            Property TipoDocumento As Integer
            Property P252 As Integer
            Property NumeroDocumento As Integer
            Property SerieDocumento As String
            Property Modalidade As Integer
            Property Pagamento As Date
            Property Moeda As String
            Property Situacao As Integer
            Property Ocorrencias As String
            Property TipoMovimento As Integer
            Property CodigoMovimento As Integer
            Property Horario As String
            Property VrSaldo As Decimal
            Property VrTaxa As Decimal
            Property P326a331 As String
            Property Sacador As String
            Property P372 As String
            Property NivelInformacao As String
            Property InformacoesComplementares As String
            Property CodigoAreaEmpresa As Integer
            Property UsoEmpresa As String
            Property P451a472 As String
            Property CodigoExtrato As Integer
            Property P478 As String
            Property ContaTipo As Integer
            Property ContaComplementar As Integer
            Property P487a494 As String
            Property Sequencia As Integer
            Property StatusRegistro As Integer
            ''' <summary>
            ''' Leaves every property at its default, so StatusRegistro is 0.
            ''' </summary>
            Sub New()
            End Sub
            ''' <summary>
            ''' Fills a payment line for an outgoing file from the arguments. Fields the arguments
            ''' do not cover are set to zero, empty or Nothing, except Situacao, which starts at 1,
            ''' and TipoDocumento, which starts at 5. The integer wLancamento is stored as text.
            ''' </summary>
            Sub New(wPessoa As Integer, wCpfCnpj As Long, wNome As String,
                    wBanco As Integer, wAgencia As Integer, wAgenciaDc As String, wConta As Long, wContaDc As String,
                    wLancamento As Integer, wVencimento As Date, wVrPagamento As Decimal,
                    wModalidade As Integer, wPagamento As Date,
                    wTitularidade As String, wFinalidade As Integer, wUsoEmpresa As String,
                    wContaTipo As Integer, wContaComplementar As Integer, wSequencia As Integer)
                TipoRegistro = 1
                Pessoa = wPessoa
                ' For Pessoa 1 the CPF is padded to 11 digits and 0000 is inserted after the ninth
                ' digit, so it fills the same 9+4+2 digits as a CNPJ with filial. Example:
                ' 12345678909 becomes 123456789000009. The parsing constructor keeps only the 11
                ' digits for Pessoa 1.
                CpfCnpj = If(wPessoa = 1, wCpfCnpj.ToString.PadLeft(11, "0"c).Insert(9, "0000"), wCpfCnpj)
                Nome = FSemAcentos(wNome, 0, False)
                Endereco = ""
                Cep = ""
                Banco = wBanco
                Agencia = wAgencia
                AgenciaDc = wAgenciaDc
                Conta = wConta
                ContaDc = wContaDc
                Lancamento = wLancamento
                Carteira = 0
                NossoNumero = 0
                SeuNumero = ""
                Vencimento = wVencimento
                Emissao = Nothing
                Limite = Nothing
                P190 = 0
                FatorVencimento = 0
                VrDocumento = Decimal.Zero
                VrPagamento = wVrPagamento
                VrDesconto = Decimal.Zero
                VrAcrescimo = Decimal.Zero
                TipoDocumento = 5
                P252 = 0
                NumeroDocumento = 0
                SerieDocumento = ""
                Modalidade = wModalidade
                ' Modalidade 1 or 5 leaves Pagamento as Nothing, the Date default, and keeps
                ' wContaTipo further down. Other modalities keep the payment date and set
                ' ContaTipo to 0.
                Pagamento = If({1, 5}.Contains(wModalidade), Nothing, wPagamento)
                Moeda = ""
                Situacao = 1
                Ocorrencias = ""
                TipoMovimento = 0
                CodigoMovimento = 0
                Horario = ""
                VrSaldo = Decimal.Zero
                VrTaxa = Decimal.Zero
                P326a331 = ""
                Sacador = ""
                P372 = ""
                NivelInformacao = ""
                InformacoesComplementares = ""
                ' For modalidade 3 or 8 the complementary area is composed as wTitularidade fitted
                ' to 1 character, 6 characters from FValorZ of zero, 2 for the finalidade, 2 for
                ' the account type and 29 spaces. That is 1+6+2+2+25+4 = 40, the width the parsing
                ' constructor reads for this field. Other modalities leave it empty.
                If {3, 8}.Contains(wModalidade) Then InformacoesComplementares = FPadRight(wTitularidade, 1, " ") & FValorZ(Decimal.Zero, 6, 0) & FValorZ(wFinalidade, 2, 0) & FValorZ(wContaTipo, 2, 0) & Space(25) & Space(4)
                CodigoAreaEmpresa = 0
                UsoEmpresa = wUsoEmpresa
                P451a472 = ""
                CodigoExtrato = 0
                P478 = ""
                ContaTipo = If({1, 5}.Contains(wModalidade), wContaTipo, 0)
                ContaComplementar = wContaComplementar
                P487a494 = ""
                Sequencia = wSequencia
            End Sub
            ''' <summary>
            ''' Parses a transaction line the same way as the header: StatusRegistro starts at 0,
            ''' fields are read in layout order, and any early exit or swallowed exception keeps the
            ''' line invalid.
            ''' </summary>
            Sub New(ByVal Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length <> 500 Then Exit Sub
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Pessoa = FExtrairTexto(Registro, 1, "")
                    Dim wCpfCnpj As String = FExtrairTexto(Registro, 9, "")
                    Dim wFilial As String = FExtrairTexto(Registro, 4, "")
                    Dim wDc As String = FExtrairTexto(Registro, 2, "")
                    ' This builds CpfCnpj the same way as the header. Pessoa 1 needs filial 0000
                    ' and keeps 11 digits. Pessoa 2 keeps base, filial and check digits, 15 digits
                    ' in all.
                    If Pessoa = 1 And wFilial <> "0000" Then Exit Sub
                    CpfCnpj = wCpfCnpj & If(Pessoa = 2, wFilial, "") & wDc
                    Nome = FExtrairTexto(Registro, 30, "")
                    Endereco = FExtrairTexto(Registro, 40, "")
                    Dim wCep As String = FExtrairTexto(Registro, 8, "")
                    ' A CEP of all zeros means none and becomes empty. Otherwise a hyphen goes
                    ' after the fifth digit, so 01310100 becomes 01310-100.
                    Cep = If(wCep = "00000000", "", wCep.Insert(5, "-"))
                    Banco = FExtrairTexto(Registro, 3, "")
                    Agencia = FExtrairTexto(Registro, 5, "")
                    AgenciaDc = FExtrairTexto(Registro, 1, "")
                    Conta = FExtrairTexto(Registro, 13, "")
                    ContaDc = FExtrairTexto(Registro, 2, "")
                    Lancamento = FExtrairTexto(Registro, 16, "")
                    Carteira = FExtrairTexto(Registro, 3, "")
                    NossoNumero = FExtrairTexto(Registro, 12, "")
                    SeuNumero = FExtrairTexto(Registro, 15, "")
                    Dim wData As String = FExtrairTexto(Registro, 8, "amd")
                    ' An empty date field becomes Date.MinValue. Other text is converted to Date
                    ' implicitly, and text that does not convert throws into the Catch.
                    Vencimento = If(wData = "", Date.MinValue, wData)
                    wData = FExtrairTexto(Registro, 8, "amd")
                    Emissao = If(wData = "", Date.MinValue, wData)
                    wData = FExtrairTexto(Registro, 8, "amd")
                    Limite = If(wData = "", Date.MinValue, wData)
                    P190 = FExtrairTexto(Registro, 1, "")
                    FatorVencimento = FExtrairTexto(Registro, 4, "")
                    VrDocumento = FExtrairTexto(Registro, 8, 2)
                    VrPagamento = FExtrairTexto(Registro, 13, 2)
                    VrDesconto = FExtrairTexto(Registro, 13, 2)
                    VrAcrescimo = FExtrairTexto(Registro, 13, 2)
                    TipoDocumento = FExtrairTexto(Registro, 2, "")
                    P252 = FExtrairTexto(Registro, 1, "")
                    NumeroDocumento = FExtrairTexto(Registro, 9, "")
                    SerieDocumento = FExtrairTexto(Registro, 2, "")
                    Modalidade = FExtrairTexto(Registro, 2, "")
                    wData = FExtrairTexto(Registro, 8, "amd")
                    Pagamento = If(wData = "", Date.MinValue, wData)
                    Moeda = FExtrairTexto(Registro, 3, "")
                    Situacao = FExtrairTexto(Registro, 2, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")
                    TipoMovimento = FExtrairTexto(Registro, 1, "")
                    CodigoMovimento = FExtrairTexto(Registro, 2, "")
                    Horario = FExtrairTexto(Registro, 4, "")
                    Dim wSaldo As String = FExtrairTexto(Registro, 15, "")
                    ' The 15-character balance gets a comma before its last two characters, so
                    ' 000000000012345 becomes 0000000000123,45. The implicit conversion to Decimal
                    ' follows the current culture, so it reads 123.45 only where the comma is the
                    ' decimal separator. An empty field gives 0.
                    VrSaldo = If(wSaldo = "", 0, wSaldo.Insert(13, ","))
                    VrTaxa = FExtrairTexto(Registro, 13, 2)
                    P326a331 = FExtrairTexto(Registro, 6, "")
                    Sacador = FExtrairTexto(Registro, 40, "")
                    P372 = FExtrairTexto(Registro, 1, "")
                    NivelInformacao = FExtrairTexto(Registro, 1, "")
                    InformacoesComplementares = FExtrairTexto(Registro, 40, "")
                    Dim wCodigoAreaEmpresa As String = FExtrairTexto(Registro, 2, "")
                    ' An empty area code gives 0 instead of a failed conversion.
                    CodigoAreaEmpresa = If(wCodigoAreaEmpresa = "", 0, wCodigoAreaEmpresa)
                    UsoEmpresa = FExtrairTexto(Registro, 35, "")
                    P451a472 = FExtrairTexto(Registro, 22, "")
                    CodigoExtrato = FExtrairTexto(Registro, 5, "")
                    P478 = FExtrairTexto(Registro, 1, "")
                    ContaTipo = FExtrairTexto(Registro, 1, "")
                    ContaComplementar = FExtrairTexto(Registro, 7, "")
                    P487a494 = FExtrairTexto(Registro, 8, "")
                    Sequencia = FExtrairTexto(Registro, 6, "")
                    ' The line is accepted only if the reads above left nothing of Registro, which
                    ' is a local ByVal copy here.
                    If Registro <> "" Then Exit Sub
                    If TipoRegistro <> 1 Then Exit Sub
                    If {1, 2}.Contains(Pessoa) = False Then Exit Sub
                    ' Unlike the header, only Pessoa 1 and 2 are accepted, and the assembled
                    ' number must pass FCpfValido or FCnpjValido respectively. NivelInformacao
                    ' must be 1, 2 or 3, and Ocorrencias must not be empty.
                    If Pessoa = 1 And FCpfValido(CpfCnpj, False) = False Then Exit Sub
                    If Pessoa = 2 And FCnpjValido(CpfCnpj, False) = False Then Exit Sub
                    If {"1", "2", "3"}.Contains(NivelInformacao) = False Then Exit Sub
                    If Ocorrencias = "" Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception
                End Try
            End Sub
        End Class
        Partial Public Class Trailler
            ''' <summary>
            ''' Backing fields for the properties below; QtRegistros reads and writes vQtPagamentos.
            ''' </summary>
            Private vTipoRegistro As Integer
            Private vQtPagamentos As Integer
            Private vVrPagamentos As Decimal
            Private vP025a494 As String
            Private vSequencia As Integer
            Private vStatusRegistro As Integer
            Public Property TipoRegistro As Integer
                Get
                    Return vTipoRegistro
                End Get
                Set(value As Integer)
                    vTipoRegistro = value
                End Set
            End Property
            Public Property QtRegistros As Integer
                Get
                    Return vQtPagamentos
                End Get
                Set(value As Integer)
                    vQtPagamentos = value
                End Set
            End Property
            Public Property VrPagamentos As Decimal
                Get
                    Return vVrPagamentos
                End Get
                Set(value As Decimal)
                    vVrPagamentos = value
                End Set
            End Property
            Public Property P025a494 As String
                Get
                    Return vP025a494
                End Get
                Set(value As String)
                    vP025a494 = value
                End Set
            End Property
            Public Property Sequencia As Integer
                Get
                    Return vSequencia
                End Get
                Set(value As Integer)
                    vSequencia = value
                End Set
            End Property
            Public Property StatusRegistro As Integer
                Get
                    Return vStatusRegistro
                End Get
                Set(value As Integer)
                    vStatusRegistro = value
                End Set
            End Property
            Sub New()
            End Sub
            ''' <summary>
            ''' Builds the closing record (TipoRegistro 9) from a record count and a payment total,
            ''' both computed by the caller.
            ''' </summary>
            Sub New(wQtRegistros As Integer, wVrPagamentos As Decimal)
                TipoRegistro = 9
                QtRegistros = wQtRegistros
                VrPagamentos = wVrPagamentos
                P025a494 = ""
                ' The trailer's sequence equals the count, and the built header starts at
                ' Sequencia 1. So when lines are numbered consecutively, the count includes the
                ' header and the trailer: a header, three transactions and this trailer give 5.
                Sequencia = wQtRegistros
            End Sub
        End Class
    End Class

End Class
