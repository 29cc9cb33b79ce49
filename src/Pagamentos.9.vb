' Hold one detail record of a batch payment file for taxes paid without a barcode, plus property
' holders for the tax-specific data of several tax forms. Only the main segment class parses a raw
' line. Its string constructor reads the fields in a fixed order, then sets StatusRegistro to show
' whether the required-field checks passed. The per-tax classes have no parsing code and only
' carry properties.
Partial Public Class Pagamentos
    Partial Public Class Febraban


#Region "SegmentoN (Tributos sem codigo de barras)"
        Public Class SegmentoN_TributosSemCodigoDeBarras

            ''' <summary>
            ''' The parsing constructor does not read Conta, TipoPagamento or FormaPagamento from
            ''' the record, so they keep their defaults unless a caller sets them.
            ''' </summary>
            Public Property Conta As Integer
            Public Property TipoPagamento As Integer
            Public Property FormaPagamento As Integer
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property Sequencia As Integer
            Public Property Segmento As String
            Public Property Movimento As Integer
            Public Property Instrucao As Integer
            Public Property SeuNumero As String
            Public Property NossoNumero As String
            Public Property NomeContribuinte As String
            Public Property Pagamento As Date
            Public Property VrPagamento As Decimal
            Public Property Informacoes As String
            Public Property Ocorrencias As String

            ''' <summary>
            ''' 0 means the record is empty or failed a check, and 1 means it passed every
            ''' required-field check. Only the string constructor changes it.
            ''' </summary>
            Public Property StatusRegistro As Integer

            ''' <summary>
            ''' Leaves every property at its default, so StatusRegistro stays 0.
            ''' </summary>
            Public Sub New()
            End Sub

            Public Sub New(Registro As String)
                ' Any exception thrown while extracting or converting a field is caught and
                ' ignored. A malformed line therefore gives an object with only some fields filled
                ' and status 0.
                Try
                    StatusRegistro = 0 'Registro vazio

                    'Leitura (na ordem)
                    Banco = FExtrairTexto(Registro, 3, "")
                    ' Each extraction passes only a width and no offset, so field positions depend
                    ' on call order. Inserting, removing or reordering a call shifts every later
                    ' field. The widths add up to 238 characters.
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Sequencia = FExtrairTexto(Registro, 5, "")
                    Segmento = FExtrairTexto(Registro, 1, "")
                    Movimento = FExtrairTexto(Registro, 1, "")
                    Instrucao = FExtrairTexto(Registro, 2, "")
                    SeuNumero = FExtrairTexto(Registro, 20, "")
                    NossoNumero = FExtrairTexto(Registro, 20, "")
                    NomeContribuinte = FExtrairTexto(Registro, 30, "")
                    ' The date takes 8 characters, and the third argument gives the order of its
                    ' parts.
                    Pagamento = FExtrairDataHora(Registro, 8, "dma")
                    VrPagamento = FExtrairTexto(Registro, 13, 2)
                    Informacoes = FExtrairTexto(Registro, 120, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")

                    'Validação dos campos obrigatórios
                    If Registro <> "" Then Exit Sub
                    ' Each failed check exits before the status is set, leaving StatusRegistro at
                    ' 0. The record type must be 3 and the segment must be "N".
                    If Banco <= 0 Then Exit Sub
                    If Lote <= 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    If Sequencia <= 0 Then Exit Sub
                    If Segmento <> "N" Then Exit Sub
                    StatusRegistro = 1 'Registro válido
                Catch ex As Exception
                End Try
            End Sub

        End Class
#End Region
#Region "SegmentoN1 (GPS)"
        Public Class SegmentoN1_GPS

            ''' <summary>
            ''' Property-only holder. No code in this class reads a record line, so each value is
            ''' whatever a caller assigns.
            ''' </summary>
            Public Property CodigoReceita As String
            Public Property TipoIdentificacao As Integer
            Public Property Identificacao As Long
            Public Property CodigoTributo As String
            Public Property Competencia As Date
            Public Property VrInss As Decimal
            Public Property VrEntidades As Decimal
            Public Property VrJurosMulta As Decimal
            Public Property P186a230 As String

        End Class
#End Region
#Region "SegmentoN2 (DARF Normal)"
        ''' <summary>
        ''' Same shape as the GPS holder, but with an apuration date, a reference number, principal,
        ''' fine and interest, and a due date.
        ''' </summary>
        Public Class SegmentoN2_DARF

            Public Property CodigoReceita As String
            Public Property TipoIdentificacao As Integer
            Public Property Identificacao As Long
            Public Property CodigoTributo As String
            Public Property Apuracao As Date
            Public Property NumeroReferencia As Long
            Public Property VrPrincipal As Decimal
            Public Property VrMulta As Decimal
            Public Property VrJuros As Decimal
            Public Property Vencimento As Date
            Public Property P213a230 As String

        End Class
#End Region
#Region "SegmentoN3 (DARF Simples)"
        ''' <summary>
        ''' Like the DARF holder, but adds a gross revenue amount and a percentage instead of a
        ''' reference number and due date.
        ''' </summary>
        Public Class SegmentoN3_SIMPLES

            Public Property CodigoReceita As String
            Public Property TipoIdentificacao As Integer
            Public Property Identificacao As Long
            Public Property CodigoTributo As String
            Public Property Apuracao As Date
            Public Property VrReceita As Decimal
            Public Property PcReceita As Decimal
            Public Property VrPrincipal As Decimal
            Public Property VrMulta As Decimal
            Public Property VrJuros As Decimal
            Public Property P213a230 As String

        End Class
#End Region
#Region "SegmentoN4 (GARE)"
        ''' <summary>
        ''' Adds several numeric identifiers, an installment number, and revenue, interest and fine
        ''' amounts.
        ''' </summary>
        Public Class SegmentoN4_GARE

            Public Property CodigoReceita As String
            Public Property TipoIdentificacao As Integer
            Public Property Identificacao As Long
            Public Property CodigoTributo As String
            Public Property Vencimento As Date
            Public Property IeImNrDeclaracao As Long
            Public Property DividaAtivaNrEtiqueta As Long
            Public Property Referencia As Integer
            Public Property NrParcela As Long
            Public Property VrReceita As Decimal
            Public Property VrJuros As Decimal
            Public Property VrMulta As Decimal
            Public Property P230a230 As String

        End Class
#End Region
#Region "SegmentoN5 (IPVA)"
        Public Class SegmentoN5_IPVA

        End Class
#End Region
#Region "SegmentoN6 (DPVAT)"
        Public Class SegmentoN6_DPVAT

        End Class
#End Region
#Region "SegmentoN7 (LICENCIAMENTO)"
        Public Class SegmentoN7_LICENCIAMENTO

        End Class
#End Region

    End Class
End Class
