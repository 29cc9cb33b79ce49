' Reads and writes fixed-width payment file records. The Bradesco part holds code enumerations and
' parses a 500-character trailer line. The Febraban part parses the control prefix of a
' 240-character line and builds header, segment and trailer lines as strings. Every builder
' concatenates its properties in layout order, as zero-filled numerics through FValorZ (value,
' width, decimal count) or as space-padded text through FPadRight, so the order of the
' concatenation is the record layout. Parsers read fields through FExtrairTexto one after another
' and report success through StatusRegistro, swallowing exceptions.
Imports DinkToPdf
Imports SolnoLor.Pagamentos.Bradesco

Partial Public Class Pagamentos

#Region "Enumeradores (Bradesco)"
    Partial Public Class Bradesco
        Public Enum ETipoProcessamento
            Remessa
            Rastreamento
            Agendamento
            Pagamento
        End Enum
        ''' <summary>
        ''' The values are the record-type digits as they appear in a line, so Trailler compares the
        ''' parsed digit directly with 9.
        ''' </summary>
        Public Enum ETipoRegistro
            Header = 0
            Transacao = 1
            Trailler = 9
        End Enum

        Public Enum EOrigemArquivo
            Cliente = 1
            Banco = 2
        End Enum

        ''' <summary>
        ''' Explicit values are the codes themselves, with gaps, so members can't be renumbered or
        ''' reordered without changing what they mean when written or compared.
        ''' </summary>
        Public Enum EModalidade
            CreditoEmConta = 1
            ChequeOp = 2
            DocC = 3
            CreditoEmContaRealTime = 5
            CreditoContaCorrenteMesmaTitularidade = 6
            Ted = 8
            TituloRastreado = 30
            TituloTerceiros = 31
        End Enum

        ''' <summary>
        ''' As with EModalidade, each member's value is the numeric code, not a position.
        ''' </summary>
        Public Enum EFinalidade
            CreditoCc = 1
            Salario = 6
            Fornecedor = 7
            DocTedPoupanca = 11
            Cooperado = 30
        End Enum

        Partial Public Class Trailler
            ''' <summary>
            ''' Only a line of exactly 500 characters is parsed. Any other length, a null line
            ''' (Length throws and is caught) or a failing conversion leaves StatusRegistro at 0,
            ''' because the Catch discards every exception. Fields are taken through FExtrairTexto
            ''' with widths 1, 6, 15, 470 and 6, and the payment total is read with 2 decimals.
            ''' </summary>
            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length = 500 Then
                        TipoRegistro = FExtrairTexto(Registro, 1, "")
                        QtRegistros = FExtrairTexto(Registro, 6, "")
                        VrPagamentos = FExtrairTexto(Registro, 15, 2)
                        P025a494 = FExtrairTexto(Registro, 470, "")
                        Sequencia = FExtrairTexto(Registro, 6, "")
                        If Registro = "" Then
                            ' StatusRegistro becomes 1 only when the whole chain of checks passes:
                            ' type digit 9, positive record count, positive total and positive
                            ' sequence. Any zero or negative value leaves it at 0.
                            If TipoRegistro = ETipoRegistro.Trailler Then
                                If QtRegistros > 0 Then
                                    If VrPagamentos > 0 Then
                                        If Sequencia > 0 Then
                                            StatusRegistro = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End Sub

        End Class

    End Class

#End Region

#Region "Febraban"
    Partial Public Class Febraban
        ''' <summary>
        ''' Each entry pairs a one-letter operation code with its description, joined by a hyphen,
        ''' so the code is the entry's first character.
        ''' </summary>
        Public Shared aOperacao() As String = {"C-Crédito", "D-Débito", "E-Conciliação", "G-Gestão de caixa", "I-Informações de títulos", "R-Remessa", "T-Retorno"}
        Partial Class HeaderArquivo
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property P009a014 As String
            Public Property LayoutArquivo As String
            Public Property TipoInscricao As Integer

        End Class
        Public Class TipoDeRegistroSegmento
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property Sequencia As Integer
            Public Property Segmento As String
            Public Property StatusRegistro As Integer
            ''' <summary>
            ''' Reads only the leading control fields: bank (3), lot (4), record type (1), sequence
            ''' (5) and segment letter (1), 14 characters in all. StatusRegistro becomes 1 only when
            ''' the line is exactly 240 characters long and every conversion succeeds. A different
            ''' length, a null line or a throwing conversion leaves it at 0.
            ''' </summary>
            Public Sub New(Registro As String)
                StatusRegistro = 0
                Try
                    If Registro.Length = 240 Then
                        Banco = FExtrairTexto(Registro, 3, "")
                        Lote = FExtrairTexto(Registro, 4, "")
                        TipoRegistro = FExtrairTexto(Registro, 1, "")
                        ' Sequence alone goes through FInteiro before assignment; the other
                        ' numeric fields rely on implicit conversion of the extracted text.
                        Sequencia = FInteiro(FExtrairTexto(Registro, 5, ""))
                        Segmento = FExtrairTexto(Registro, 1, "")

                        StatusRegistro = 1
                    End If
                Catch ex As Exception
                End Try
            End Sub
        End Class
        ''' <summary>
        ''' Geracao feeds both the date and the time fields. The explicit widths add up to 226, and
        ''' FDataDMA and FHoraHMS supply the rest of the line. The whole line is passed through
        ''' FSemAcentos, which the segment and trailer builders don't do.
        ''' </summary>
        Public Shared Function FRemessaHeaderArquivo(ByRef ha As HeaderArquivo) As String
            Return JalviRenFuncoes.FSemAcentos(FValorZ(ha.Banco, 3, 0) & FValorZ(ha.Lote, 4, 0) & FValorZ(ha.TipoRegistro, 1, 0) & FPadRight(ha.P009a014, 6, " ") & FPadRight(ha.LayoutArquivo, 3, " ") & FValorZ(ha.TipoInscricao, 1, 0) & FValorZ(ha.Inscricao, 14, 0) & FPadRight(ha.Convenio, 20, " ") &
                               FValorZ(ha.Agencia, 5, 0) & FPadRight(ha.AgenciaDv, 1, " ") & FValorZ(ha.Conta, 12, 0) & FPadRight(ha.ContaDv, 1, " ") & FPadRight(ha.AgenciaContaDv, 1, " ") & FPadRight(ha.Nome, 30, " ") & FPadRight(ha.NomeBanco, 30, " ") & FPadRight(ha.P133a142, 10, " ") &
                               FValorZ(ha.TipoArquivo, 1, 0) & FDataDMA(ha.Geracao) & FHoraHMS(ha.Geracao) & FValorZ(ha.RemessaRetorno, 6, 0) & FValorZ(ha.VersaoLayOut, 3, 0) & FValorZ(ha.Densidade, 5, 0) & FPadRight(ha.UsoBanco, 20, " ") & FPadRight(ha.UsoEmpresa, 20, " ") & FPadRight(ha.P212a230, 19, " ") & FPadRight(ha.Ocorrencias, 10, " "), 0, False)
        End Function
        ''' <summary>
        ''' The explicit widths add up to exactly 240. The line goes through FSemAcentos like the
        ''' file header.
        ''' </summary>
        Public Shared Function FRemessaHeaderLote(ByRef hl As HeaderLote) As String
            Return JalviRenFuncoes.FSemAcentos(FValorZ(hl.Banco, 3, 0) & FValorZ(hl.Lote, 4, 0) & FValorZ(hl.TipoRegistro, 1, 0) & FPadRight(hl.Operacao, 1, " ") & FValorZ(hl.TipoPagamento, 2, 0) & FValorZ(hl.FormaPagamento, 2, 0) & FValorZ(hl.VersaoLayOut, 3, 0) & FPadRight(hl.P017a017, 1, " ") &
                               FValorZ(hl.Pessoa, 1, 0) & FValorZ(hl.CpfCnpj, 14, 0) & FPadRight(hl.Convenio, 20, " ") & FValorZ(hl.Agencia, 5, 0) & FPadRight(hl.AgenciaDv, 1, " ") & FValorZ(hl.Conta, 12, 0) & FPadRight(hl.ContaDv, 1, " ") & FPadRight(hl.AgenciaContaDv, 1, " ") & FPadRight(hl.Nome, 30, " ") & FPadRight(hl.Informacao1Mensagem, 40, " ") &
                               FPadRight(hl.Endereco, 30, " ") & FValorZ(hl.Numero, 5, 0) & FPadRight(hl.Compl, 15, " ") & FPadRight(hl.Cidade, 20, " ") & FValorZ(hl.Cep, 8, 0) & FPadRight(hl.Estado, 2, " ") & If({Publico.EBancoNumero.Bradesco}.Contains(CType(hl.Banco, Publico.EBancoNumero)), FValorZ(hl.FormaPgtoServico, 2, 0), Space(2)) & FPadRight(hl.P225a230, 6, " ") & FPadRight(hl.Ocorrencias, 10, " "), 0, False)
        End Function
        ''' <summary>
        ''' TipoPagamento and FormaPagamento, 2 digits each, are always written before the bank
        ''' code. ComConta adds the 9-digit Conta in front of them, so the result starts with a 4-
        ''' or 13-character prefix. After that prefix the explicit widths total 224, plus the two
        ''' FDataDMA dates.
        ''' </summary>
        Public Shared Function FSegmentoA(A As SegmentoA, Optional ComConta As Boolean = False) As String
            ' The last FValorZ argument is the decimal count: quantities of currency use 5,
            ' monetary values use 2.
            Dim Registro As String = (If(ComConta, FValorZ(A.Conta, 9, 0), "")) & FValorZ(A.TipoPagamento, 2, 0) & FValorZ(A.FormaPagamento, 2, 0) & FValorZ(A.Banco, 3, 0) & FValorZ(A.Lote, 4, 0) & FValorZ(A.TipoRegistro, 1, 0) & FValorZ(A.Sequencia, 5, 0) & FPadRight(A.Segmento, 1, " ") & FValorZ(A.Movimento, 1, 0) & FValorZ(A.Instrucao, 2, 0) & FValorZ(A.Compensacao, 3, 0) & FValorZ(A.FavorecidoBanco, 3, 0) & FValorZ(A.FavorecidoAgencia, 5, 0) & FPadRight(A.FavorecidoAgenciaDv, 1, " ") & FValorZ(A.FavorecidoConta, 12, 0) & FPadRight(A.FavorecidoContaDv, 1, " ") & FPadRight(A.FavorecidoAgenciaContaDv, 1, " ") & FPadRight(A.FavorecidoNome, 30, " ") & FPadRight(A.SeuNumero, 20, " ") & FDataDMA(A.Pagamento) & FPadRight(A.Moeda, 3, " ") & FValorZ(A.QtMoeda, 15, 5) & FValorZ(A.VrPagamento, 15, 2) & FPadRight(A.NossoNumero, 20, " ") & FDataDMA(A.Efetivacao) & FValorZ(A.VrEfetivacao, 15, 2) & FPadRight(A.Informacao2Mensagem, 40, " ") & FPadRight(A.P218a219, 2, " ") & FPadRight(A.FinalidadeTed, 5, " ") & FPadRight(A.FinalidadeCompl, 2, " ") & FPadRight(A.P227a229, 3, " ") & FValorZ(A.EmissaoAviso, 1, 0) & FPadRight(A.Ocorrencias, 10, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' Uses the same optional prefix as FSegmentoA. The common part after it is 127 characters
        ''' of control, address and CEP fields, then a due date and five 15-digit amounts.
        ''' </summary>
        Public Shared Function FSegmentoB(B As SegmentoB, Optional ComConta As Boolean = False) As String
            Dim Registro As String = (If(ComConta, FValorZ(B.Conta, 9, 0), "")) & FValorZ(B.TipoPagamento, 2, 0) & FValorZ(B.FormaPagamento, 2, 0) & FValorZ(B.Banco, 3, 0) & FValorZ(B.Lote, 4, 0) & FValorZ(B.TipoRegistro, 1, 0) & FValorZ(B.Sequencia, 5, 0) & FPadRight(B.Segmento, 1, " ") & FPadRight(B.P017a017, 3, " ") & FValorZ(B.Pessoa, 1, 0) & FValorZ(B.CpfCnpj, 14, 0) & FPadRight(B.Endereco, 30, " ") & FValorZ(B.Numero, 5, 0) & FPadRight(B.Compl, 15, " ") & FPadRight(B.Bairro, 15, " ") & FPadRight(B.Cidade, 20, " ") & FValorZ(B.Cep, 8, 0) & FPadRight(B.Estado, 2, " ") & FDataDMA(B.Vencimento) & FValorZ(B.VrDocumento, 15, 2) & FValorZ(B.VrAbatimento, 15, 2) & FValorZ(B.VrDesconto, 15, 2) & FValorZ(B.VrMora, 15, 2) & FValorZ(B.VrMulta, 15, 2)
            ' The S_ tail for bank 33 and the F_ tail for every other bank are both 30 characters
            ' (4+11+4+1+10 and 15+1+6+8). The branch changes what the fields mean but not the
            ' length of the line.
            If B.Banco = 33 Then
                Registro &= FValorZ(B.S_Horario, 4, 0) & FPadRight(B.S_P215aP225, 11, " ") & FValorZ(B.S_Historico, 4, 0) & FValorZ(B.S_EmissaoAviso, 1, 0) & FPadRight(B.S_Ocorrencias, 10, " ")
            Else
                Registro &= FPadRight(B.F_CodDocFavorecido, 15, " ") & FValorZ(B.F_EmissaoAviso, 1, 0) & FValorZ(B.F_UgSiape, 6, 0) & FValorZ(B.F_ISPB, 8, 0)
            End If
            Return Registro
        End Function

        ''' <summary>
        ''' There is no ComConta option here: the 9-digit Conta and the two 2-digit payment codes
        ''' always lead, giving a fixed 13-character prefix before the bank code.
        ''' </summary>
        Public Shared Function FSegmentoJ(J As SegmentoJ) As String
            Dim Registro As String, cTipoRegistro As String, cSegmento As String
            cTipoRegistro = FValorZ(J.Conta, 9, 0) & FValorZ(J.TipoPagamento, 2, 0) & FValorZ(J.FormaPagamento, 2, 0) & FValorZ(J.Banco, 3, 0) & FValorZ(J.Lote, 4, 0) & FValorZ(J.TipoRegistro, 1, 0) & FValorZ(J.Sequencia, 5, 0)
            cSegmento = FValorZ(J.Movimento, 1, 0) & FValorZ(J.Instrucao, 2, 0)
            ' After the prefix the explicit widths total 224, plus the due date and the payment
            ' date.
            Registro = cTipoRegistro & FPadRight(J.Segmento, 1, " ") & cSegmento & FPadRight(J.CodigoBarras, 44, " ") & FPadRight(J.NomeCedente, 30, " ") & FDataDMA(J.Vencimento) & FValorZ(J.VrTitulo, 15, 2) & FValorZ(J.VrDesconto, 15, 2) & FValorZ(J.VrMultaJuros, 15, 2) & FDataDMA(J.Pagamento) & FValorZ(J.VrPagamento, 15, 2) & FValorZ(J.QtMoeda, 15, 5) & FPadRight(J.SeuNumero, 20, " ") & FPadRight(J.NossoNumero, 20, " ") & FValorZ(J.CodigoMoeda, 2, 0) & FPadRight(J.P225a230, 6, " ") & FPadRight(J.Ocorrencias, 10, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' Movimento is two digits here, after a one-character filler, where J, N and O write a
        ''' one-digit Movimento and a two-digit Instrucao. After the 13-character prefix the widths
        ''' total exactly 240: 14 control characters, 5 for the movement group, three 56-character
        ''' party blocks (payer, assignor, drawer) and the 53-character filler.
        ''' </summary>
        Public Shared Function FSegmentoJ52(J52 As SegmentoJ52) As String
            Dim Registro As String, cTipoRegistro As String, cSegmento As String
            cTipoRegistro = FValorZ(J52.Conta, 9, 0) & FValorZ(J52.TipoPagamento, 2, 0) & FValorZ(J52.FormaPagamento, 2, 0) & FValorZ(J52.Banco, 3, 0) & FValorZ(J52.Lote, 4, 0) & FValorZ(J52.TipoRegistro, 1, 0) & FValorZ(J52.Sequencia, 5, 0)
            cSegmento = FPadRight(J52.P015a015, 1, " ") & FValorZ(J52.Movimento, 2, 0) & FValorZ(J52.IdOpcional, 2, 0)
            Registro = cTipoRegistro & FPadRight(J52.Segmento, 1, " ") & cSegmento & FValorZ(J52.SacadoPessoa, 1, 0) & FValorZ(J52.SacadoCpfCnpj, 15, 0) & FPadRight(J52.SacadoNome, 40, " ") & FValorZ(J52.CedentePessoa, 1, 0) & FValorZ(J52.CedenteCpfCnpj, 15, 0) & FPadRight(J52.CedenteNome, 40, " ") & FValorZ(J52.SacadorPessoa, 1, 0) & FValorZ(J52.SacadorCpfCnpj, 15, 0) & FPadRight(J52.SacadorNome, 40, " ") & FPadRight(J52.P188a240, 53, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' Informacoes fills one 120-character slot as plain text; no inner layout is built here.
        ''' After the 13-character prefix the explicit widths total 232, plus the payment date.
        ''' </summary>
        Public Shared Function FSegmentoN(N As SegmentoN_TributosSemCodigoDeBarras) As String
            Dim Registro As String, cTipoRegistro As String, cSegmento As String
            cTipoRegistro = FValorZ(N.Conta, 9, 0) & FValorZ(N.TipoPagamento, 2, 0) & FValorZ(N.FormaPagamento, 2, 0) & FValorZ(N.Banco, 3, 0) & FValorZ(N.Lote, 4, 0) & FValorZ(N.TipoRegistro, 1, 0) & FValorZ(N.Sequencia, 5, 0)
            cSegmento = FValorZ(N.Movimento, 1, 0) & FValorZ(N.Instrucao, 2, 0)
            Registro = cTipoRegistro & FPadRight(N.Segmento, 1, " ") & cSegmento & FPadRight(N.SeuNumero, 20, " ") & FPadRight(N.NossoNumero, 20, " ") & FPadRight(N.NomeContribuinte, 30, " ") & FDataDMA(N.Pagamento) & FValorZ(N.VrPagamento, 15, 2) & FPadRight(N.Informacoes, 120, " ") & FPadRight(N.Ocorrencias, 10, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' Writes no prefix or control fields, only tax content. The explicit widths total 114,
        ''' plus whatever FDataMA produces for Competencia.
        ''' </summary>
        Public Shared Function FSegmentoN1_GPS(N As SegmentoN1_GPS) As String
            Dim Registro As String
            Registro = FValorZ(N.CodigoReceita, 6, 0) & FValorZ(N.TipoIdentificacao, 2, 0) & FValorZ(N.Identificacao, 14, 0) &
                       FValorZ(N.CodigoTributo, 2, 0) & FDataMA(N.Competencia) & FValorZ(N.VrInss, 15, 2) & FValorZ(N.VrEntidades, 15, 2) & FValorZ(N.VrJurosMulta, 15, 2) & FPadRight(N.P186a230, 45, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' Like the GPS builder, this writes content only. The explicit widths total 104, plus the
        ''' Apuracao and Vencimento dates.
        ''' </summary>
        Public Shared Function FSegmentoN2_DARF(N As SegmentoN2_DARF) As String
            Dim Registro As String
            Registro = FValorZ(N.CodigoReceita, 6, 0) & FValorZ(N.TipoIdentificacao, 2, 0) & FValorZ(N.Identificacao, 14, 0) &
                       FValorZ(N.CodigoTributo, 2, 0) & FDataDMA(N.Apuracao) & FValorZ(N.NumeroReferencia, 17, 0) & FValorZ(N.VrPrincipal, 15, 2) & FValorZ(N.VrMulta, 15, 2) & FValorZ(N.VrJuros, 15, 2) & FDataDMA(N.Vencimento) & FPadRight(N.P213a230, 18, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' The 13-character prefix is written inline here. After it the widths total 224, plus the
        ''' due date and the payment date, which are written in that order.
        ''' </summary>
        Public Shared Function FSegmentoO(O As SegmentoO_ContasTributosComCodigoDeBarras) As String
            Dim Registro As String
            Registro = FValorZ(O.Conta, 9, 0) & FValorZ(O.TipoPagamento, 2, 0) & FValorZ(O.FormaPagamento, 2, 0) & FValorZ(O.Banco, 3, 0) & FValorZ(O.Lote, 4, 0) & FValorZ(O.TipoRegistro, 1, 0) & FValorZ(O.Sequencia, 5, 0) &
                FPadRight(O.Segmento, 1, " ") & FValorZ(O.Movimento, 1, 0) & FValorZ(O.Instrucao, 2, 0) & FPadRight(O.CodigoBarras, 44, " ") & FPadRight(O.NomeConcessionariaOrgao, 30, " ") &
                FDataDMA(O.Vencimento) & FDataDMA(O.Pagamento) & FValorZ(O.VrPagamento, 15, 2) & FPadRight(O.SeuNumero, 20, " ") & FPadRight(O.NossoNumero, 20, " ") & FPadRight(O.P163a230, 68, " ") & FPadRight(O.Ocorrencias, 10, " ")
            Return Registro
        End Function
        ''' <summary>
        ''' The widths total exactly 240, with no account prefix, unlike the segment builders. The
        ''' payment total uses 18 digits with 2 decimals, and the currency quantity uses 18 digits
        ''' with 5.
        ''' </summary>
        Public Shared Function FTrailerLote(tl As TrailerLote) As String
            Return FValorZ(tl.Banco, 3, 0) & FValorZ(tl.Lote, 4, 0) & FValorZ(tl.TipoRegistro, 1, 0) & FPadRight(tl.P009a017, 9, " ") & FValorZ(tl.QtPagamentos, 6, 0) & FValorZ(tl.VrPagamentos, 18, 2) & FValorZ(tl.QtMoedas, 18, 5) & FValorZ(tl.Aviso, 6, 0) & FPadRight(tl.P066a230, 165, " ") & FPadRight(tl.Ocorrencias, 10, " ")
        End Function
        Public Shared Function FTrailerArquivo(ta As TrailerArquivo, Optional wOperacao As String = "") As String
            ' Also exactly 240 characters with no prefix: after the 9-character filler come three
            ' 6-digit counts for lots, records and accounts, then 205 blanks.
            Dim Registro As String = FValorZ(ta.Banco, 3, 0) & FValorZ(ta.Lote, 4, 0) & FValorZ(ta.TipoRegistro, 1, 0) & FPadRight(ta.P009a017, 9, " ") & FValorZ(ta.QtLotes, 6, 0) & FValorZ(ta.QtRegistros, 6, 0) & FValorZ(ta.QtContas, 6, 0) & FPadRight(ta.P036a240, 205, " ")
            Return Registro
        End Function
    End Class

#End Region

End Class
