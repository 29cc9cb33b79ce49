Imports SolnoLor.Funções
Imports CytaviaBackEnd
Imports System.IO.Compression
Imports System.Web.UI.WebControls

Partial Public Class Pagamentos

    'CAIXA
    '01 - A Creditar na Conta Corrente de (ou em Fundos)
    '02 - Cobrança Registrada (em Carteira ou Cartório)
    '03 - A Pagar com Ficha de Comp. (TED, DOC, Ordem de Pag., Cred. Liq., CC, Outros)
    '04 - C/C, Poupança, Fundo Invest. Imediato, Departamento de Pessoal, Cartões e Alimentação
    '05 - Cobrança com Registro de Contrato
    '06 - A Pagar, com Registro de Contrato
    '08 - PIX
    '11 - A Pagar, Sem Registro de Contrato
    '16 - À Pagar em Espécie
    '17 - À Pagar com Autentificação
    '18 - Cobrança de Créditos
    '22 - Pagamento de Títulos a Outros Bancos Com Débito em Conta a Vista
    '26 (Não Cadastrado no Manual do 104)
    '33 - Pagamento de Tributos - DARF NORMAL
    '35 - Pagamento de Tributos - GPS
    '41 - Pagamento de Tributos - DARJ
    '50 - Pagamento de Tributos - Código de Barras
    '91 - Pagamento de Tributos
    '98 - Pagamento de Sindicancia e FGTS - GFO -GFIP (Guia de Recolhimento do FGTS)


    'BRADESCO
    '01 - A Creditar na Conta Corrente de (ou em Fundos)
    '02 - Cobrança Registrada (em Carteira ou Cartório)
    '03 - A Pagar com Ficha de Comp. (TED, DOC, Ordem de Pag., Cred. Liq., CC, Outros)
    '05 - Cobrança com Registro de Contrato
    '06 - A Pagar, com Registro de Contrato
    '08 - PIX
    '11 - A Pagar, Sem Registro de Contrato
    '30 - Guia de Previdencia Social - GPS
    '31 - Pagamento de Tributos - DARF NORMAL
    'CREDIPARANÁ  ???
    '17 - À Pagar com Autentificação
    '19 - Pagamento de Títulos de Concessionárias
    '20 - Transferência de Crédito do Próprio Banco, por Cheque ou Ordem de Pagamento

    'SICREDI
    '01 - A Creditar na Conta Corrente de (ou em Fundos)
    '03 - A Pagar com Ficha de Comp. (TED, DOC, Ordem de Pag., Cred. Liq., CC, Outros)
    '31 - Pagamento de Tributos - DARF NORMAL

    'ITAU
    '05 - Cobrança com Registro de Contrato
    '09 - Quitação
    '30 - Guia de Previdencia Social - GPS	Concessionária
    '31 - Pagamento de Tributos - DARF NORMAL

    Partial Public Class Febraban

        Partial Public Class SegmentoA

            ''' <summary>
            ''' Parses one Segment A detail record. StatusRegistro ends at 1 only if every step
            ''' below completes and every check passes; any early exit or exception leaves it at 0.
            ''' </summary>
            Sub New(Registro As String)
                MyBase.New()

                Me.StatusRegistro = 0

                Try

                    ' Records of any other length are rejected before any field is read. A Nothing
                    ' record throws here, and the empty Catch absorbs it, so StatusRegistro stays
                    ' 0.
                    If Not Registro.Length = 240 Then
                        Exit Sub
                    End If

                    Me.Banco = FExtrairTexto(Registro, 3, "")
                    Me.Lote = FExtrairTexto(Registro, 4, "")
                    Me.TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Me.Sequencia = FExtrairTexto(Registro, 5, "")
                    Me.Segmento = FExtrairTexto(Registro, 1, "")
                    Me.Movimento = FExtrairTexto(Registro, 1, "")
                    Me.Instrucao = FExtrairTexto(Registro, 2, "")
                    Me.Compensacao = FExtrairTexto(Registro, 3, "")
                    Me.FavorecidoBanco = FExtrairTexto(Registro, 3, "")
                    Me.FavorecidoAgencia = FExtrairTexto(Registro, 5, "")
                    Me.FavorecidoAgenciaDv = FExtrairTexto(Registro, 1, "")
                    ' Val returns 0 for a blank field and stops at the first non-numeric
                    ' character, so a malformed account number yields a number instead of raising
                    ' an error.
                    Me.FavorecidoConta = Val(FExtrairTexto(Registro, 12, ""))
                    Me.FavorecidoContaDv = FExtrairTexto(Registro, 1, "")
                    Me.FavorecidoAgenciaContaDv = FExtrairTexto(Registro, 1, "")
                    Me.FavorecidoNome = FExtrairTexto(Registro, 30, "")
                    Me.SeuNumero = FExtrairTexto(Registro, 20, "")
                    Me.Pagamento = FExtrairDataHora(Registro, 8, "dma")
                    Me.Moeda = FExtrairTexto(Registro, 3, "")

                    ' Bank 341 uses a different layout for this stretch of the record. It holds an
                    ' ISPB code, a transfer identifier and a reserved field in place of the
                    ' currency quantity. The reads after this branch continue from the same point
                    ' for every bank.
                    If Me.Banco = 341 Then

                        Me.CodigoISPB = FExtrairTexto(Registro, 8, "")
                        Me.IdTransferencia = FExtrairTexto(Registro, 2, "")
                        Me.P115a119 = FExtrairTexto(Registro, 5, "")

                    Else

                        Me.QtMoeda = FExtrairTexto(Registro, 10, 5)

                    End If

                    Me.VrPagamento = FExtrairTexto(Registro, 13, 2)
                    Me.NossoNumero = FExtrairTexto(Registro, 20, "")
                    Me.Efetivacao = FExtrairDataHora(Registro, 8, "dma")
                    Me.VrEfetivacao = FExtrairTexto(Registro, 13, 2)
                    Me.Informacao2Mensagem = FExtrairTexto(Registro, 40, "")
                    Me.P218a219 = FExtrairTexto(Registro, 2, "")
                    Me.FinalidadeTed = FExtrairTexto(Registro, 5, "")
                    Me.FinalidadeCompl = FExtrairTexto(Registro, 2, "")
                    Me.P227a229 = FExtrairTexto(Registro, 3, "")
                    Me.EmissaoAviso = FExtrairTexto(Registro, 1, "")
                    Me.Ocorrencias = FTexto(FExtrairTexto(Registro, 10, ""), 0)

                    ' Registro starts at 240 characters and is only handed to the extraction calls
                    ' above. This test can pass only if those reads shortened it to nothing, so
                    ' any change to a field width in either branch makes every record invalid.
                    If Not Registro = "" Then
                        Exit Sub
                    End If

                    If Not Me.Banco > 0 Then
                        Exit Sub
                    End If

                    If Not Me.Lote > 0 Then
                        Exit Sub
                    End If

                    If Not Me.TipoRegistro = 3 Then
                        Exit Sub
                    End If

                    If Not Me.Sequencia > 0 Then
                        Exit Sub
                    End If

                    If Not Me.Segmento = "A" Then
                        Exit Sub
                    End If

                    ' This is reached only after every check above has passed.
                    Me.StatusRegistro = 1

                Catch ex As Exception

                End Try

            End Sub

        End Class

        ''' <summary>
        ''' Holds one Segment B detail record. Fields prefixed I_ are filled only for bank 341, S_
        ''' only for bank 33, and F_ only for banks other than those two. The address and value
        ''' fields are not filled for bank 341. Fields a branch does not read keep their type
        ''' defaults.
        ''' </summary>
        Public Class SegmentoB

            Property Conta As Integer
            Property TipoPagamento As Integer
            Property FormaPagamento As Integer

            Property Banco As Integer
            Property Lote As Integer
            Property TipoRegistro As Integer
            Property Sequencia As Integer
            Property Segmento As String

            Property TipoPix As String
            Property P017a017 As String

            Property Pessoa As Integer
            Property CpfCnpj As Long

            Property Endereco As String

            Property F_CodDocFavorecido As String

            Property F_EmissaoAviso As Integer
            Property F_UgSiape As Integer
            Property F_ISPB As Integer

            Property Numero As Integer
            Property Compl As String
            Property Bairro As String
            Property Cidade As String
            Property Cep As Integer
            Property Estado As String

            Property Vencimento As Date

            Property VrDocumento As Decimal
            Property VrAbatimento As Decimal
            Property VrDesconto As Decimal
            Property VrMora As Decimal
            Property VrMulta As Decimal

            Property I_InformacaoEntreUsuarios As String
            Property I_ChavePix As String
            Property I_P228a230 As String
            Property I_Ocorrencias As String

            Property S_Horario As Integer
            Property S_P215aP225 As String
            Property S_Historico As Integer
            Property S_EmissaoAviso As Integer
            Property S_Ocorrencias As String
            Property StatusRegistro As Integer

            ''' <summary>
            ''' This constructor builds an empty record with StatusRegistro at 0.
            ''' </summary>
            Sub New()
                MyBase.New()
            End Sub

            Sub New(Registro As String)
                MyBase.New()

                ' StatusRegistro stays 0 unless the final check is reached. This covers a wrong
                ' length, a failed conversion, a failed header test and a Nothing record, whose
                ' error the empty Catch absorbs.
                Me.StatusRegistro = 0

                Try

                    If Not Registro.Length = 240 Then
                        Exit Sub
                    End If

                    Me.Banco = FExtrairTexto(Registro, 3, "")
                    Me.Lote = FExtrairTexto(Registro, 4, "")
                    Me.TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Me.Sequencia = FExtrairTexto(Registro, 5, "")
                    Me.Segmento = FExtrairTexto(Registro, 1, "")

                    Me.TipoPix = FExtrairTexto(Registro, 2, "")
                    Me.P017a017 = FExtrairTexto(Registro, 1, "")

                    Me.Pessoa = FExtrairTexto(Registro, 1, "")
                    Me.CpfCnpj = FExtrairTexto(Registro, 14, "")

                    Me.Endereco = FExtrairTexto(Registro, 30, "")


                    ' For bank 341 the rest of the record is user information, an instant-payment
                    ' key and two trailing fields. The widths are 65 + 100 + 3 + 10 = 178, which
                    ' completes 240 with the 62 characters read above.
                    If Me.Banco = 341 Then

                        Me.I_InformacaoEntreUsuarios = FExtrairTexto(Registro, 65, "")
                        Me.I_ChavePix = FExtrairTexto(Registro, 100, "")
                        Me.I_P228a230 = FExtrairTexto(Registro, 3, "")
                        Me.I_Ocorrencias = FExtrairTexto(Registro, 10, "")

                    Else

                        Me.Numero = FExtrairTexto(Registro, 5, "")
                        Me.Compl = FExtrairTexto(Registro, 15, "")
                        Me.Bairro = FExtrairTexto(Registro, 15, "")
                        Me.Cidade = FExtrairTexto(Registro, 20, "")
                        Me.Cep = FExtrairTexto(Registro, 8, "")
                        Me.Estado = FExtrairTexto(Registro, 2, "")
                        Me.Vencimento = FExtrairDataHora(Registro, 8, "dma")
                        Me.VrDocumento = FExtrairTexto(Registro, 13, 2)
                        Me.VrAbatimento = FExtrairTexto(Registro, 13, 2)
                        Me.VrDesconto = FExtrairTexto(Registro, 13, 2)
                        Me.VrMora = FExtrairTexto(Registro, 13, 2)
                        Me.VrMulta = FExtrairTexto(Registro, 13, 2)

                        ' Within the address layout, bank 33 ends the record with time, history
                        ' and notice fields. All other banks end it with document code, notice,
                        ' UG/SIAPE and ISPB fields.
                        If Me.Banco = 33 Then

                            Me.S_Horario = FExtrairTexto(Registro, 4, "")
                            Me.S_P215aP225 = FExtrairTexto(Registro, 11, "")
                            Me.S_Historico = FExtrairTexto(Registro, 4, "")
                            Me.S_EmissaoAviso = FExtrairTexto(Registro, 1, "")
                            Me.S_Ocorrencias = FExtrairTexto(Registro, 10, "")

                        Else

                            Me.F_CodDocFavorecido = FExtrairTexto(Registro, 15, "")
                            Me.F_EmissaoAviso = FExtrairTexto(Registro, 1, "")
                            Me.F_UgSiape = FExtrairTexto(Registro, 6, "")
                            Me.F_ISPB = FExtrairTexto(Registro, 8, "")

                        End If

                    End If

                    If Not Me.Banco > 0 Then
                        Exit Sub
                    End If

                    If Not Me.Lote > 0 Then
                        Exit Sub
                    End If

                    If Not Me.TipoRegistro = 3 Then
                        Exit Sub
                    End If

                    If Not Me.Sequencia > 0 Then
                        Exit Sub
                    End If

                    If Not Me.Segmento = "B" Then
                        Exit Sub
                    End If

                    ' As in Segment A, this passes only if the reads above consumed the whole
                    ' 240-character record. Both branch layouts must therefore add up to exactly
                    ' the record length.
                    If Not Registro = "" Then
                        Exit Sub
                    End If

                    Me.StatusRegistro = 1

                Catch ex As Exception

                End Try

            End Sub

        End Class


        Partial Public Class SegmentoI

            Property Banco As Integer
            Property Lote As Integer
            Property TipoRegistro As Integer
            Property Sequencia As Integer
            Property Segmento As String

            Property Movimento As Integer

        End Class




    End Class

End Class
