' Reads and checks fixed-width 240-character Itau records, and builds fixed-width Bradesco
' remittance lines from header, transaction and trailer objects. The three Itau classes are a
' segment B record carrying a Pix key, a batch trailer and a file trailer. Each Itau parsing
' constructor slices the record with FExtrairTexto, one field at a time in column order. It then
' runs a chain of checks that exits at the first mismatch, so StatusRegistro ends as 1 only when
' every check passes and otherwise stays 0. The Bradesco functions work the other way. They pass
' each property through a padding or formatting helper and concatenate the results in a fixed
' order, and that order alone sets each field's column.
Partial Public Class Pagamentos

    Partial Public Class Itau

        ''' <summary>
        ''' Holds one parsed segment B record. Neither constructor sets TipoPagamento or
        ''' FormaPagamento, so both keep whatever a caller assigns.
        ''' </summary>
        Public Class SegmentoB

            ''' <summary>
            ''' Leaves StatusRegistro at 0, the same value a rejected record gets, so an object
            ''' built this way reads as invalid until a caller changes it.
            ''' </summary>
            Public Sub New()

            End Sub

            ''' <summary>
            ''' Fills every property from the record first and validates afterwards, so a rejected
            ''' record still has the fields read before the failing check.
            ''' </summary>
            Public Sub New(Registro As String)
                Try
                    ' Set before anything else so that an early exit or a caught exception leaves
                    ' the record marked invalid.
                    StatusRegistro = 0
                    ' A Nothing Registro throws here and is caught, which gives the same status 0
                    ' as a record of the wrong length.
                    If Registro.Length <> 240 Then Exit Sub
                    ' Field widths 3,4,1,5,1,2,1,1,14,30,65,100,3,10 are read in order and sum to
                    ' exactly 240. Integer properties take the text by implicit conversion, so a
                    ' non-numeric slice throws, is swallowed, and leaves status 0.
                    Banco = FExtrairTexto(Registro, 3, "")
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Sequencia = FExtrairTexto(Registro, 5, "")
                    Segmento = FExtrairTexto(Registro, 1, "")
                    TipoPix = FExtrairTexto(Registro, 2, "")
                    ' A single character at position 17, after the 16 characters read above; it is
                    ' checked below to come back empty.
                    P017a017 = FExtrairTexto(Registro, 1, "")
                    Pessoa = FExtrairTexto(Registro, 1, "")
                    CpfCnpj = FExtrairTexto(Registro, 14, "")
                    Endereco = FExtrairTexto(Registro, 30, "")
                    I_InformacaoEntreUsuarios = FExtrairTexto(Registro, 65, "")
                    I_ChavePix = FExtrairTexto(Registro, 100, "")
                    I_P228a230 = FExtrairTexto(Registro, 3, "")
                    I_Ocorrencias = FExtrairTexto(Registro, 10, "")

                    ' This check passes only if the reads above have left Registro empty.
                    If Registro <> "" Then Exit Sub
                    If Banco <> 341 Then Exit Sub
                    If Lote = 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    If Sequencia = 0 Then Exit Sub
                    If Segmento <> "B" Then Exit Sub
                    ' Compared as text, so only the two-character values 21, 22, 23 and 24 pass.
                    If Not {"21", "22", "23", "24"}.Contains(TipoPix) Then Exit Sub
                    If P017a017 <> "" Then Exit Sub
                    ' Pessoa must be 1 or 2; 0 or any other digit rejects the record.
                    If Not {1, 2}.Contains(Pessoa) Then Exit Sub
                    If CpfCnpj = 0 Then Exit Sub
                    ' Endereco, like P017a017 and I_P228a230, must be blank.
                    ' I_InformacaoEntreUsuarios and I_Ocorrencias are read but never checked.
                    If Endereco <> "" Then Exit Sub
                    ' A record without a Pix key is rejected even when every other field is valid.
                    If I_ChavePix = "" Then Exit Sub
                    If I_P228a230 <> "" Then Exit Sub
                    ' Reached only when every check above has passed.
                    StatusRegistro = 1
                Catch ex As Exception

                End Try

            End Sub

            Public Property TipoPagamento As Integer
            Public Property FormaPagamento As Integer
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property Sequencia As Integer
            Public Property Segmento As String
            Public Property TipoPix As String
            Public Property P017a017 As String
            Public Property Pessoa As Byte
            Public Property CpfCnpj As Long
            Public Property Endereco As String
            Public Property I_InformacaoEntreUsuarios As String
            Public Property I_ChavePix As String
            Public Property I_P228a230 As String
            Public Property I_Ocorrencias As String
            ''' <summary>
            ''' 1 for a record that passed every check, 0 otherwise.
            ''' </summary>
            Public Property StatusRegistro As Integer
        End Class

        ''' <summary>
        ''' Parses a batch trailer record, accepted only when its type is 5 and it carries a
        ''' positive count and a positive value.
        ''' </summary>
        Public Class TrailerLote

            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length <> 240 Then Exit Sub
                    CodigoBanco = FExtrairTexto(Registro, 3, "")
                    CodigoLote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    P009a017 = FExtrairTexto(Registro, 9, "")
                    Quantidade = FExtrairTexto(Registro, 6, "")
                    ' Only this read passes 2 rather than an empty string as the third argument,
                    ' and it is the only Decimal field in these parsers.
                    Valor = FExtrairTexto(Registro, 16, 2)
                    P042a059 = FExtrairTexto(Registro, 18, "")
                    P060a230 = FExtrairTexto(Registro, 171, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")

                    ' This check passes only if the reads above have left Registro empty.
                    If Registro <> "" Then Exit Sub
                    If CodigoBanco <> 341 Then Exit Sub
                    If CodigoLote = 0 Then Exit Sub
                    If TipoRegistro <> 5 Then Exit Sub
                    ' A batch trailer with no entries is rejected, and so is one with a zero or
                    ' negative total.
                    If Quantidade <= 0 Then Exit Sub
                    If Valor <= 0 Then Exit Sub
                    ' This 18-character block must parse to zero. P009a017 and Ocorrencias are
                    ' read but not checked.
                    If P042a059 <> 0 Then Exit Sub
                    If P060a230 <> "" Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception

                End Try

            End Sub

            Public Property CodigoBanco As Integer
            Public Property CodigoLote As Integer
            Public Property TipoRegistro As Integer
            Public Property P009a017 As String
            Public Property Quantidade As Integer
            Public Property Valor As Decimal
            Public Property P042a059 As Long
            Public Property P060a230 As String
            Public Property Ocorrencias As String
            Public Property StatusRegistro As Integer
        End Class

        ''' <summary>
        ''' Parses the file trailer; its widths 3,4,1,9,6,6,211 add up to 240.
        ''' </summary>
        Public Class TrailerArquivo

            ''' <summary>
            ''' Leaves StatusRegistro at 0, so an object built without a record reads as invalid.
            ''' </summary>
            Public Sub New()

            End Sub

            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length <> 240 Then Exit Sub
                    CodigoBanco = FExtrairTexto(Registro, 3, "")
                    CodigoLote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    P009a017 = FExtrairTexto(Registro, 9, "")
                    Lotes = FExtrairTexto(Registro, 6, "")
                    Registros = FExtrairTexto(Registro, 6, "")
                    P030a240 = FExtrairTexto(Registro, 211, "")

                    ' Unlike the other two parsers, this one never tests Registro for leftover
                    ' text after reading, and P030a240 is read but not checked.
                    If CodigoBanco <> 341 Then Exit Sub
                    ' Only lot code 9999 together with record type 9 is accepted.
                    If CodigoLote <> 9999 Then Exit Sub
                    If TipoRegistro <> 9 Then Exit Sub
                    If P009a017 <> "" Then Exit Sub
                    ' Both the lot count and the record count must be nonzero.
                    If Lotes = 0 Then Exit Sub
                    If Registros = 0 Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception

                End Try

            End Sub

            Public Property CodigoBanco As Integer
            Public Property CodigoLote As Integer
            Public Property TipoRegistro As Integer
            Public Property P009a017 As String
            Public Property Lotes As Integer
            Public Property Registros As Integer
            Public Property P030a240 As String
            Public Property StatusRegistro As Integer
        End Class
    End Class

    Partial Public Class Bradesco
        ''' <summary>
        ''' Builds the header line by concatenating each field at a fixed width. The explicit widths
        ''' sum to 486 characters, and FDataAMD and FHoraHMS, both fed from the single Gravacao
        ''' date, supply the rest. Resizing or reordering any piece shifts every later column; H is
        ''' passed ByRef but only read.
        ''' </summary>
        Public Shared Function FRemessaHeader(ByRef H As Header) As String
            Return _
        FValorZ(H.TipoRegistro, 1, 0) &
        FValorZ(H.CodigoEmpresa, 8, 0) &
        FValorZ(H.Pessoa, 1, 0) &
        FValorZ(H.CpfCnpj, 15, 0) &
        FSemAcentos(H.Nome, 40, False) &
        FValorZ(H.TipoServico, 2, 0) &
        FValorZ(H.OrigemArquivo, 1, 0) &
        FValorZ(H.Remessa, 5, 0) &
        FValorZ(H.Retorno, 5, 0) &
        FDataAMD(H.Gravacao) &
        FHoraHMS(H.Gravacao) &
        FPadRight(H.Densidade, 5, " ") &
        FPadRight(H.Unidade, 3, " ") &
        FPadRight(H.Modulo, 5, " ") &
        FValorZ(H.TipoProcessamento, 1, 0) &
        FPadRight(H.UsoEmpresa, 74, " ") &
        FPadRight(H.P181a260, 80, " ") &
        FPadRight(H.P261a477, 217, " ") &
        FPadRight(H.ListaDebito, 9, " ") &
        FPadRight(H.P487a494, 8, " ") &
        FValorZ(H.Sequencia, 6, 0)

        End Function

        ''' <summary>
        ''' Builds one transaction line. Fields named after positions (P190, P252, P326a331,
        ''' P451a472, P478, P487a494) show where their pieces must land. The explicit widths sum to
        ''' 468 and the four FDataAMD dates make up the rest. FSoAlgarismos filters Cep and Val
        ''' turns the result into a number, giving 0 when no leading digits remain, so an empty Cep
        ''' does not raise an error.
        ''' </summary>
        Public Shared Function FRemessaTransacao(T As Transacao) As String
            Return _
        FValorZ(T.TipoRegistro, 1, 0) &
        FValorZ(T.Pessoa, 1, 0) &
        FValorZ(T.CpfCnpj, 15, 0) &
        FSemAcentos(T.Nome, 30, False) &
        FSemAcentos(T.Endereco, 40, False) &
        FValorZ(Val(FSoAlgarismos(T.Cep)), 8, 0) &
        FValorZ(T.Banco, 3, 0) &
        FValorZ(T.Agencia, 5, 0) &
        FPadRight(T.AgenciaDc, 1, " ") &
        FValorZ(T.Conta, 13, 0) &
        FPadRight(T.ContaDc, 2, " ") &
        FValorZ(T.Lancamento, 16, 0) &
        FValorZ(T.Carteira, 3, 0) &
        FValorZ(T.NossoNumero, 12, 0) &
        FPadRight(T.SeuNumero, 15, " ") &
        FDataAMD(T.Vencimento) &
        FDataAMD(T.Emissao) &
        FDataAMD(T.Limite) &
        FValorZ(T.P190, 1, 0) &
        FValorZ(T.FatorVencimento, 4, 0) &
        FValorZ(T.VrDocumento, 10, 2) &
        FValorZ(T.VrPagamento, 15, 2) &
        FValorZ(T.VrDesconto, 15, 2) &
        FValorZ(T.VrAcrescimo, 15, 2) &
        FValorZ(T.TipoDocumento, 2, 0) &
        FValorZ(T.P252, 1, 0) &
        FValorZ(T.NumeroDocumento, 9, 0) &
        FPadRight(T.SerieDocumento, 2, " ") &
        FValorZ(T.Modalidade, 2, 0) &
        FDataAMD(T.Pagamento) &
        FPadRight(T.Moeda, 3, " ") &
        FValorZ(T.Situacao, 2, 0) &
        FPadRight(T.Ocorrencias, 10, " ") &
        FValorZ(T.TipoMovimento, 1, 0) &
        FValorZ(T.CodigoMovimento, 2, 0) &
        FPadRight(T.Horario, 4, " ") &
        FValorZ(T.VrSaldo, 15, 2) &
        FValorZ(T.VrTaxa, 15, 2) &
        FPadRight(T.P326a331, 6, " ") &
        FSemAcentos(T.Sacador, 40, False) &
        FPadRight(T.P372, 1, " ") &
        FPadRight(T.NivelInformacao, 1, " ") &
        FPadRight(T.InformacoesComplementares, 40, " ") &
        FValorZ(T.CodigoAreaEmpresa, 2, 0) &
        FPadRight(T.UsoEmpresa, 35, " ") &
        FPadRight(T.P451a472, 22, " ") &
        FValorZ(T.CodigoExtrato, 5, 0) &
        FPadRight(T.P478, 1, " ") &
        FValorZ(T.ContaTipo, 1, 0) &
        FValorZ(T.ContaComplementar, 7, 0) &
        FPadRight(T.P487a494, 8, " ") &
        FValorZ(T.Sequencia, 6, 0)

        End Function

        ''' <summary>
        ''' Builds the trailer line. Widths 1+6+17+470+6 give 500 characters, and the 470-wide block
        ''' starts after 24 characters, as the P025a494 name implies.
        ''' </summary>
        Public Shared Function FRemessaTrailler(T As Trailler) As String
            Return _
        FValorZ(T.TipoRegistro, 1, 0) &
        FValorZ(T.QtRegistros, 6, 0) &
        FValorZ(T.VrPagamentos, 17, 2) &
        FPadRight(T.P025a494, 470, " ") &
        FValorZ(T.Sequencia, 6, 0)

        End Function

        Partial Public Class Header
            ''' <summary>
            ''' Backing field for the record type, written first in the header line at width 1.
            ''' </summary>
            Private vTipoRegistro As Integer
            Public Property TipoRegistro As Integer
                Get
                    Return vTipoRegistro
                End Get
                Set(value As Integer)
                    vTipoRegistro = value
                End Set
            End Property

            ''' <summary>
            ''' FRemessaHeader writes this into 8 positions.
            ''' </summary>
            Private vCodigoEmpresa As Integer
            Public Property CodigoEmpresa As Integer
                Get
                    Return vCodigoEmpresa
                End Get
                Set(value As Integer)
                    vCodigoEmpresa = value
                End Set
            End Property

            Private vPessoa As Integer
            Public Property Pessoa As Integer
                Get
                    Return vPessoa
                End Get
                Set(value As Integer)
                    vPessoa = value
                End Set
            End Property

            ''' <summary>
            ''' Long so that values of up to 15 digits fit the 15-position field FRemessaHeader
            ''' writes.
            ''' </summary>
            Private vCpfCnpj As Long
            Public Property CpfCnpj As Long
                Get
                    Return vCpfCnpj
                End Get
                Set(value As Long)
                    vCpfCnpj = value
                End Set
            End Property

            ''' <summary>
            ''' Goes through FSemAcentos with width 40 before it is placed in the line.
            ''' </summary>
            Private vNome As String
            Public Property Nome As String
                Get
                    Return vNome
                End Get
                Set(value As String)
                    vNome = value
                End Set
            End Property

            Private vTipoServico As Integer
            Public Property TipoServico As Integer
                Get
                    Return vTipoServico
                End Get
                Set(value As Integer)
                    vTipoServico = value
                End Set
            End Property

            Private vOrigemArquivo As Integer
            Public Property OrigemArquivo As Integer
                Get
                    Return vOrigemArquivo
                End Get
                Set(value As Integer)
                    vOrigemArquivo = value
                End Set
            End Property

            ''' <summary>
            ''' Remessa and Retorno each take 5 positions, in that order.
            ''' </summary>
            Private vRemessa As Integer
            Public Property Remessa As Integer
                Get
                    Return vRemessa
                End Get
                Set(value As Integer)
                    vRemessa = value
                End Set
            End Property

            Private vRetorno As Integer
            Public Property Retorno As Integer
                Get
                    Return vRetorno
                End Get
                Set(value As Integer)
                    vRetorno = value
                End Set
            End Property

            ''' <summary>
            ''' A single Date supplies both the date field and the time field of the header.
            ''' </summary>
            Private vGravacao As Date
            Public Property Gravacao As Date
                Get
                    Return vGravacao
                End Get
                Set(value As Date)
                    vGravacao = value
                End Set
            End Property

            ''' <summary>
            ''' Densidade, Unidade and Modulo are padded on the right with spaces to 5, 3 and 5
            ''' characters.
            ''' </summary>
            Private vDensidade As String
            Public Property Densidade As String
                Get
                    Return vDensidade
                End Get
                Set(value As String)
                    vDensidade = value
                End Set
            End Property

            Private vUnidade As String
            Public Property Unidade As String
                Get
                    Return vUnidade
                End Get
                Set(value As String)
                    vUnidade = value
                End Set
            End Property

            Private vModulo As String
            Public Property Modulo As String
                Get
                    Return vModulo
                End Get
                Set(value As String)
                    vModulo = value
                End Set
            End Property

            Private vTipoProcessamento As Integer
            Public Property TipoProcessamento As Integer
                Get
                    Return vTipoProcessamento
                End Get
                Set(value As Integer)
                    vTipoProcessamento = value
                End Set
            End Property

            ''' <summary>
            ''' Padded with spaces to 74 characters.
            ''' </summary>
            Private vUsoEmpresa As String
            Public Property UsoEmpresa As String
                Get
                    Return vUsoEmpresa
                End Get
                Set(value As String)
                    vUsoEmpresa = value
                End Set
            End Property

            ''' <summary>
            ''' Padded with spaces to 80 characters, which covers positions 181 to 260 when the
            ''' header's earlier fields come to 180 characters.
            ''' </summary>
            Private vP181a260 As String
            Public Property P181a260 As String
                Get
                    Return vP181a260
                End Get
                Set(value As String)
                    vP181a260 = value
                End Set
            End Property

            ''' <summary>
            ''' Padded with spaces to 217 characters.
            ''' </summary>
            Private vP261a477 As String
            Public Property P261a477 As String
                Get
                    Return vP261a477
                End Get
                Set(value As String)
                    vP261a477 = value
                End Set
            End Property

            Private vListaDebito As String
            Public Property ListaDebito As String
                Get
                    Return vListaDebito
                End Get
                Set(value As String)
                    vListaDebito = value
                End Set
            End Property

            ''' <summary>
            ''' Padded with spaces to 8 characters, just before the sequence number.
            ''' </summary>
            Private vP487a494 As String
            Public Property P487a494 As String
                Get
                    Return vP487a494
                End Get
                Set(value As String)
                    vP487a494 = value
                End Set
            End Property

            ''' <summary>
            ''' Written last, in 6 positions, as in the transaction and trailer lines.
            ''' </summary>
            Private vSequencia As Integer
            Public Property Sequencia As Integer
                Get
                    Return vSequencia
                End Get
                Set(value As Integer)
                    vSequencia = value
                End Set
            End Property

            ''' <summary>
            ''' FRemessaHeader never writes this into the header line.
            ''' </summary>
            Private vStatusRegistro As Integer
            Public Property StatusRegistro As Integer
                Get
                    Return vStatusRegistro
                End Get
                Set(value As Integer)
                    vStatusRegistro = value
                End Set
            End Property

            ''' <summary>
            ''' Leaves numbers at 0, strings at Nothing and Gravacao at Date.MinValue until a caller
            ''' sets them.
            ''' </summary>
            Public Sub New()

            End Sub
        End Class

    End Class
End Class
