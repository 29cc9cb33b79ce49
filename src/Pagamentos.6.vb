' Parses a 240-character fixed-width batch header record into HeaderLote fields, declares the
' fields of segment A, and splits a space-separated "seu número" into document and entry parts for
' SegmentoPagamento. The two constructors that take input report their outcome only through
' StatusRegistro. It starts at 0, becomes 1 only after every step succeeds, and any exception
' inside their Try blocks is swallowed, so a bad record leaves 0. Callers must therefore check
' StatusRegistro after constructing an object instead of expecting an error.
Partial Public Class Pagamentos

    Partial Class Febraban

        Partial Class HeaderLote

            ''' <summary>
            ''' Reads the header as a sequence of fixed-width slices taken from the front of
            ''' Registro, then runs the validations in order. The first failed check exits early and
            ''' leaves the record marked invalid.
            ''' </summary>
            Public Sub New(Registro As String)

                ' Set before anything else, so every early Exit Sub and every swallowed exception
                ' leaves the header marked as not valid.
                StatusRegistro = 0

                Try

                    ' Validar o tamanho do registro
                    If Not Registro.Length = 240 Then
                        Exit Sub
                    End If

                    ' The widths passed here add up to 240
                    ' (3+4+1+1+2+2+3+1+1+14+20+5+1+12+1+1+30+40+30+5+15+20+8+2+2+6+10). Each call
                    ' takes the next field in order, so adding, removing or resizing a field
                    ' shifts every field after it.
                    Banco = FExtrairTexto(Registro, 3, "")
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Operacao = FExtrairTexto(Registro, 1, "")
                    TipoPagamento = FExtrairTexto(Registro, 2, "")
                    ' FormaPagamento, Numero, Cep and FormaPgtoServico go through FInteiro, while
                    ' the other fields keep their extracted text.
                    FormaPagamento = FInteiro(FExtrairTexto(Registro, 2, ""))
                    VersaoLayOut = FExtrairTexto(Registro, 3, "")
                    P017a017 = FExtrairTexto(Registro, 1, "")
                    Pessoa = FExtrairTexto(Registro, 1, "")
                    CpfCnpj = FExtrairTexto(Registro, 14, "")
                    Convenio = FExtrairTexto(Registro, 20, "")
                    Agencia = FExtrairTexto(Registro, 5, "")
                    AgenciaDv = FExtrairTexto(Registro, 1, "")
                    Conta = FExtrairTexto(Registro, 12, "")
                    ContaDv = FExtrairTexto(Registro, 1, "")
                    AgenciaContaDv = FExtrairTexto(Registro, 1, "")
                    ' Some layouts put the account check digit in the combined agency/account
                    ' position. For example, ContaDv "" with AgenciaContaDv "7" becomes ContaDv
                    ' "7" with AgenciaContaDv "", so the later account check sees a digit.
                    If ContaDv = "" And Not AgenciaContaDv = "" Then
                        ContaDv = AgenciaContaDv
                        AgenciaContaDv = ""
                    End If
                    Nome = FExtrairTexto(Registro, 30, "")
                    Informacao1Mensagem = FExtrairTexto(Registro, 40, "")
                    Endereco = FExtrairTexto(Registro, 30, "")
                    Numero = FInteiro(FExtrairTexto(Registro, 5, ""))
                    Compl = FExtrairTexto(Registro, 15, "")
                    Cidade = FExtrairTexto(Registro, 20, "")
                    Cep = FInteiro(FExtrairTexto(Registro, 8, ""))
                    Estado = FExtrairTexto(Registro, 2, "")
                    FormaPgtoServico = FInteiro(FExtrairTexto(Registro, 2, ""))
                    P225a230 = FExtrairTexto(Registro, 6, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")

                    ' After the 240 characters have been read, Registro is expected to be empty.
                    ' Anything left over means the widths and the record disagree, and the header
                    ' stays invalid.
                    If Not Registro = "" Then
                        Exit Sub
                    End If

                    ' Validar o código do banco
                    If Not Banco > 0 Then
                        Exit Sub
                    End If

                    ' Validar o número do lote
                    If Not Lote > 0 Then
                        Exit Sub
                    End If

                    ' Validar o tipo de registro
                    If Not TipoRegistro = 1 Then
                        Exit Sub
                    End If

                    ' Validar a operação
                    If Not (New String() {"C", "I"}.Contains(Operacao)) Then
                        Exit Sub
                    End If

                    ' Validar o tipo de pagamento
                    If Not TipoPagamento > 0 Then
                        Exit Sub
                    End If

                    ' Validar a forma de pagamento
                    If (FormaPagamento <= 0) And (Operacao = "C") Then
                        Exit Sub
                    End If

                    ' Validar a versão do Layout
                    If Banco = 341 And Not (New Integer() {40, 80}.Contains(VersaoLayOut)) Then
                        Exit Sub
                    End If

                    ' Validar o tipo de pessoa
                    If Not (New EPessoa() {EPessoa.Fisica, EPessoa.Juridica}.Contains(CType(Pessoa, EPessoa))) Then
                        Exit Sub
                    End If

                    ' Validar o CPF.CNPJ
                    If Pessoa = 1 And Not FCpfValido(CStr(CpfCnpj), False) Then
                        Exit Sub
                    End If
                    If Pessoa = 2 And Not FCnpjValido(CStr(CpfCnpj), False) Then
                        Exit Sub
                    End If
                    If Pessoa = 3 And Not FInssValido(CStr(CpfCnpj), False) Then
                        Exit Sub
                    End If

                    ' Validar o número da conta
                    If Agencia = 0 Or Conta = 0 Or ContaDv = "" Then
                        Exit Sub
                    End If

                    ' Validar o nome do titular da conta
                    If Nome = "" Then
                        Exit Sub
                    End If

                    ' This line is reached only when every check above has passed.
                    StatusRegistro = 1

                Catch ex As Exception

                End Try

            End Sub

        End Class

        Partial Class SegmentoA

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

            Public Property Compensacao As Integer

            Public Property FavorecidoBanco As Integer

            Public Property FavorecidoAgencia As String

            Public Property FavorecidoAgenciaDv As String

            Public Property FavorecidoConta As Long

            Public Property FavorecidoContaDv As String

            Public Property FavorecidoAgenciaContaDv As String

            Public Property FavorecidoNome As String

            Public Property SeuNumero As String

            Public Property Pagamento As Date

            Public Property Moeda As String

            Public Property CodigoISPB As String

            Public Property IdTransferencia As String

            Public Property P115a119 As String

            Public Property QtMoeda As Decimal

            Public Property VrPagamento As Decimal

            Public Property NossoNumero As String

            Public Property Efetivacao As Date

            Public Property VrEfetivacao As Decimal

            Public Property Informacao2Mensagem As String

            Public Property P218a219 As String

            Public Property FinalidadeTed As String

            Public Property FinalidadeCompl As String

            Public Property P227a229 As String

            Public Property EmissaoAviso As Integer

            Public Property Ocorrencias As String

            Public Property StatusRegistro As Integer

            ''' <summary>
            ''' This constructor sets nothing, so every property keeps its type default until the
            ''' caller assigns it.
            ''' </summary>
            Public Sub New()

            End Sub

        End Class

        Class SegmentoPagamento

            Public Property TipoDocumento As String

            Public Property Documento As Integer

            Public Property TipoLancamento As String

            Public Property Lancamento As Integer

            Public Property SeuNumero As String

            Public Property Pagamento As Date

            Public Property Efetivacao As Date

            Public Property VrPagamento As Decimal

            Public Property VrEfetivacao As Decimal

            Public Property Ocorrencias As String

            Public Property StatusRegistro As Integer

            ''' <summary>
            ''' StatusRegistro stays 0 here, so an object built this way reads as not parsed until
            ''' it is set.
            ''' </summary>
            Public Sub New()

                ' Construtor padrão
                MyBase.New()

            End Sub

            Public Sub New(wSeuNumero As String)

                ' The string is padded to at least three characters and split on single spaces.
                ' The split runs outside the Try, so a Nothing argument throws to the caller
                ' instead of leaving StatusRegistro at 0.
                Dim ParteSeuNumero() As String = wSeuNumero.PadRight(3).Split(" "c)

                Try

                    StatusRegistro = 0
                    ' Exactly the first four space-separated parts are used. For example, "NF 123
                    ' L 45" gives TipoDocumento "NF", Documento 123, TipoLancamento "L" and
                    ' Lancamento 45. Fewer than four parts, a double space or non-numeric text in
                    ' the second or fourth part throws, and the exception is swallowed.
                    TipoDocumento = ParteSeuNumero(0)
                    Documento = CInt(ParteSeuNumero(1))
                    TipoLancamento = ParteSeuNumero(2)
                    Lancamento = CInt(ParteSeuNumero(3))
                    ' SeuNumero is stored only when all four parts were read, so a failed parse
                    ' leaves it unset along with StatusRegistro 0.
                    SeuNumero = wSeuNumero
                    StatusRegistro = 1

                Catch ex As Exception

                End Try

            End Sub

        End Class

    End Class

End Class
