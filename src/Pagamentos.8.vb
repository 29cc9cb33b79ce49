' Holds three FEBRABAN payment-file detail segments, I, J and J-52, as nested classes. SegmentoI
' has no parsing constructor and is filled through its properties. SegmentoJ and SegmentoJ52 can
' also be built from one fixed-width record line. Their constructors read each field with
' Funções.FExtrairTexto or FExtrairDataHora, passing a width but no offset, so fields are taken in
' the order of the calls. A few checks then set StatusRegistro to 1 for an accepted record and
' leave it at 0 otherwise.
Partial Public Class Pagamentos

    Partial Public Class Febraban

        Partial Public Class SegmentoI 'Informações do Pagamento / Cobrança
            Public Sub New()
            End Sub
            Property Instrucao As Integer
            Property OCT As Long
            Property Remetente As String
            Property Finalidade As String
            Property VrPagamento As Decimal
            Property Pagamento As Date
            Property SeuNumero As String
            Property NossoNumero As String
            Property Convenio As Integer
            Property P185a230 As String
            Property Ocorrencias As String
            ''' <summary>
            ''' Nothing in this class sets it. In the J classes, 1 marks a record that passed the
            ''' constructor's checks and 0 one that did not.
            ''' </summary>
            Property StatusRegistro As Integer
        End Class

        Public Class SegmentoJ 'Informações do Pagamento / Boleto
            Property Conta As Integer
            Property TipoPagamento As Integer
            Property FormaPagamento As Integer
            Property Banco As Integer
            Property Lote As Integer
            Property TipoRegistro As Integer
            Property Sequencia As Integer
            Property Segmento As String 'A
            Property Movimento As Integer 'P014L015
            Property Instrucao As Integer 'P016a017
            Property CodigoBarras As String 'P018a061
            Property NomeCedente As String 'p62a089
            Property Vencimento As Date 'P090a097
            Property VrTitulo As Decimal 'p098a110
            Property VrDesconto As Decimal
            Property VrMultaJuros As Decimal
            Property Pagamento As Date 'P146a153
            Property VrPagamento As Decimal 'P154a168
            Property QtMoeda As Decimal 'P169a187
            Property SeuNumero As String
            Property NossoNumero As String
            Property CodigoMoeda As Integer
            Property P225a230 As String 'Aviso ao favorecido, ocorrencia para retorno
            Property Ocorrencias As String
            Property StatusRegistro As Integer
            Public Sub New()
            End Sub
            ''' <summary>
            ''' Fills the properties from a single record line, one field per call. The widths
            ''' follow the record layout, so adding, removing or reordering a call shifts every
            ''' field after it. Conta, TipoPagamento and FormaPagamento are not read here.
            ''' </summary>
            Public Sub New(ByVal Registro As String)
                Try
                    ' Reset first so that any early exit, or an exception caught below, leaves the
                    ' record marked as not accepted.
                    StatusRegistro = 0
                    Banco = Funções.FExtrairTexto(Registro, 3, "")
                    Lote = Funções.FExtrairTexto(Registro, 4, "")
                    TipoRegistro = Funções.FExtrairTexto(Registro, 1, "")
                    Sequencia = Funções.FExtrairTexto(Registro, 5, "")
                    Segmento = Funções.FExtrairTexto(Registro, 1, "")
                    Movimento = Funções.FExtrairTexto(Registro, 1, "")
                    Instrucao = Funções.FExtrairTexto(Registro, 2, "")
                    ' The seven calls before this one consume 3+4+1+5+1+1+2 = 17 characters, so
                    ' the bar code is taken from positions 18 to 61, matching its property note.
                    CodigoBarras = Funções.FExtrairTexto(Registro, 44, "")
                    NomeCedente = Funções.FExtrairTexto(Registro, 30, "")
                    Vencimento = Funções.FExtrairDataHora(Registro, 8, "dma")
                    VrTitulo = Funções.FExtrairTexto(Registro, 13, 2)
                    VrDesconto = Funções.FExtrairTexto(Registro, 13, 2)
                    VrMultaJuros = Funções.FExtrairTexto(Registro, 13, 2)
                    Pagamento = Funções.FExtrairDataHora(Registro, 8, "dma")
                    VrPagamento = Funções.FExtrairTexto(Registro, 13, 2)
                    QtMoeda = Funções.FExtrairTexto(Registro, 10, 5)
                    SeuNumero = Funções.FExtrairTexto(Registro, 20, "")
                    NossoNumero = Funções.FExtrairTexto(Registro, 20, "")
                    CodigoMoeda = Funções.FExtrairTexto(Registro, 2, "")
                    P225a230 = Funções.FExtrairTexto(Registro, 6, "")
                    Ocorrencias = Funções.FExtrairTexto(Registro, 10, "")
                    ' The record is accepted only when Registro compares equal to "" after the
                    ' extractions, the bank and batch are positive, the record type is 3 and the
                    ' segment letter is J. Each failed check exits with StatusRegistro still 0.
                    If Registro <> "" Then Exit Sub
                    If Banco <= 0 Then Exit Sub
                    If Lote <= 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    If Segmento <> "J" Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception

                End Try
            End Sub
        End Class

        ''' <summary>
        ''' Same parsing approach as SegmentoJ, for the record that carries the payer, beneficiary
        ''' and drawer identities.
        ''' </summary>
        Public Class SegmentoJ52

            Property Conta As Integer
            Property TipoPagamento As Integer
            Property FormaPagamento As Integer
            Property Banco As Integer
            Property Lote As Integer
            Property TipoRegistro As Integer
            Property Sequencia As Integer
            Property Segmento As String 'A
            Property P015a015 As String 'Cod movimento
            Property Movimento As Integer 'P014L015
            Property IdOpcional As Integer
            Property SacadoPessoa As Integer
            Property SacadoCpfCnpj As Long
            Property SacadoNome As String
            Property CedentePessoa As Integer
            Property CedenteCpfCnpj As Long
            Property CedenteNome As String
            Property SacadorPessoa As Integer
            Property SacadorCpfCnpj As String
            Property SacadorNome As String
            Property P188a240 As String
            Property StatusRegistro As Integer
            Public Sub New()
            End Sub
            ''' <summary>
            ''' Reads the fields in record order, as in SegmentoJ. The widths add up to 240: the
            ''' last field starts after 187 characters and spans 53, so it covers positions 188 to
            ''' 240, matching its name.
            ''' </summary>
            Public Sub New(ByVal Registro As String)
                Try
                    StatusRegistro = 0
                    Banco = Funções.FExtrairTexto(Registro, 3, "")
                    Lote = Funções.FExtrairTexto(Registro, 4, "")
                    TipoRegistro = Funções.FExtrairTexto(Registro, 1, "")
                    Sequencia = Funções.FExtrairTexto(Registro, 5, "")
                    ' The acceptance check below compares this single character with "J". The two
                    ' characters read into IdOpcional come after the movement code.
                    Segmento = Funções.FExtrairTexto(Registro, 1, "")
                    P015a015 = Funções.FExtrairTexto(Registro, 1, "")
                    Movimento = Funções.FExtrairTexto(Registro, 2, "")
                    IdOpcional = Funções.FExtrairTexto(Registro, 2, "")
                    SacadoPessoa = Funções.FExtrairTexto(Registro, 1, "")
                    SacadoCpfCnpj = Funções.FExtrairTexto(Registro, 15, "")
                    SacadoNome = Funções.FExtrairTexto(Registro, 40, "")
                    CedentePessoa = Funções.FExtrairTexto(Registro, 1, "")
                    CedenteCpfCnpj = Funções.FExtrairTexto(Registro, 15, "")
                    CedenteNome = Funções.FExtrairTexto(Registro, 40, "")
                    SacadorPessoa = Funções.FExtrairTexto(Registro, 1, "")
                    ' Unlike the sacado and cedente identifiers, which are Long, this one is kept
                    ' as text, so it is not converted to a number.
                    SacadorCpfCnpj = Funções.FExtrairTexto(Registro, 15, "")
                    SacadorNome = Funções.FExtrairTexto(Registro, 40, "")
                    P188a240 = Funções.FExtrairTexto(Registro, 53, "")
                    ' Same acceptance rules as SegmentoJ: Registro equal to "" after extraction, a
                    ' positive bank and batch, record type 3 and segment J.
                    If Registro <> "" Then Exit Sub
                    If Banco <= 0 Then Exit Sub
                    If Lote <= 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    If Segmento <> "J" Then Exit Sub
                    StatusRegistro = 1
                Catch ex As Exception

                End Try
            End Sub
        End Class
    End Class
End Class
