' Reads fixed-width records of a Febraban payment file into typed properties: segment O (bills and
' taxes paid by bar code), segment Z (authentication and protocol) and the lot trailer. It also
' has a plain data class that describes the parts of a bill bar code. Each parsing constructor
' sets StatusRegistro to 0 and reads the fields from left to right with FExtrairTexto,
' FExtrairDataHora or FExtrairDecimal calls whose widths follow the record layout. It then runs a
' chain of checks and sets StatusRegistro to 1 only when every check passes. Exceptions are caught
' and ignored, so callers must test StatusRegistro instead of expecting an error.
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class Pagamentos
    Partial Public Class Febraban

        Public Class SegmentoO_ContasTributosComCodigoDeBarras

            ''' <summary>
            ''' Conta, TipoPagamento and FormaPagamento are never set by the parsing constructor, so
            ''' the caller must fill them.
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
            Public Property CodigoBarras As String
            Public Property NomeConcessionariaOrgao As String
            Public Property Vencimento As Date
            Public Property Pagamento As Date
            Public Property VrPagamento As Decimal
            Public Property SeuNumero As String
            Public Property NossoNumero As String
            Public Property P163a230 As String
            Public Property Ocorrencias As String
            Public Property StatusRegistro As Integer


            Public Sub New()
            End Sub

            ''' <summary>
            ''' When the extracted text cannot convert to an Integer, Date or Decimal property, the
            ''' exception lands in the empty Catch and StatusRegistro stays 0.
            ''' </summary>
            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0

                    '001 a 003 001 003 N 0 0 "341"
                    '004 a 007 004 004 N 0 0 "0015"
                    '008 a 008 005 005 N 0 0 "3"
                    '009 a 013 006 010 N 0 0 "00029"
                    '014 a 014 011 011 A 0 0 "O"
                    '015 a 015 012 012 N 0 0 "0"
                    '016 a 017 013 014 N 0 0 "00"
                    '018 a 061 015 058 A 0 0 Código de Barras
                    '062 a 091 059 088 A 0 0 Nome da Concessionária ou Órgão
                    '092 a 099 089 096 N 0 0 Data de Vencimento
                    '100 a 107 097 104 N 0 0 Data de Pagamento
                    '108 a 120 105 112 N 2 0 Valor de Pagamento
                    '121 a 140 113 132 A 0 0 Seu Número
                    '141 a 160 133 152 N 0 0 Nosso Número
                    '161 a 162 153 154 A 0 0 Branco
                    '163 a 230 155 222 A 0 0 Brancos
                    '231 a 240 223 232 A 0 0 Ocorrências para Retorno

                    Banco = FExtrairTexto(Registro, 3, "")
                    ' The widths passed (3, 4, 1, 5, 1, then 1, 2, 44, 30 and so on) follow the
                    ' layout table above in order, and identical calls such as (Registro, 1, "")
                    ' yield different fields. Keep these reads in their current order, because
                    ' swapping two of them shifts every later field.
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Sequencia = FExtrairTexto(Registro, 5, "")
                    Segmento = FExtrairTexto(Registro, 1, "")

                    Movimento = FExtrairTexto(Registro, 1, "")
                    Instrucao = FExtrairTexto(Registro, 2, "")
                    CodigoBarras = FExtrairTexto(Registro, 44, "")
                    NomeConcessionariaOrgao = FExtrairTexto(Registro, 30, "")
                    ' Both dates read 8 characters with the same "dma" argument, matching the two
                    ' 8-digit date fields that start at positions 092 and 100.
                    Vencimento = FExtrairDataHora(Registro, 8, "dma")
                    Pagamento = FExtrairDataHora(Registro, 8, "dma")

                    ' The third argument 2 matches the two decimal places that the layout gives
                    ' Valor de Pagamento in its 13 characters.
                    VrPagamento = FExtrairTexto(Registro, 13, 2)
                    SeuNumero = FExtrairTexto(Registro, 20, "")
                    NossoNumero = FExtrairTexto(Registro, 20, "")
                    P163a230 = FExtrairTexto(Registro, 68, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")


                    'Verificação Registro
                    If Registro <> "" Then Exit Sub


                    'Verificações Caracteristicas
                    If Banco <= 0 Then Exit Sub
                    ' A record is accepted only when Registro is empty after the reads, bank and
                    ' lot are positive, the record type is 3 and the segment letter is O.
                    ' Sequencia is not checked here, unlike segment Z.
                    If Lote <= 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    If Segmento <> "O" Then Exit Sub

                    'File Ok
                    StatusRegistro = 1

                Catch ex As Exception
                End Try
            End Sub

        End Class

        ''' <summary>
        ''' Holds the pieces of a bill bar code as strings and does no parsing of its own. ESegmento
        ''' and ETipoValor list the digit values that the Segmento and TipoValor strings can be
        ''' compared with.
        ''' </summary>
        Public Class CodigoBarrasContasTributos
            Public Sub New()
            End Sub

            Public Enum ESegmento
                Prefeituras = 1                     '(Prefeituras, Câmara Municipal);
                Saneamento = 2                      ' (Saneamento, Água, Esgoto, etc.);
                EletricidadeGas = 3                 '(Eletricidade e Gás, etc.);
                Telecomunicacoes = 4                '(Telecomunicações);
                Governo = 5                         '(Órgãos do Governo, IPVA, Detran, FGTS, etc.);
                OrgaosViaCnpj = 6                   '(Órgãos que se identificarão via CNPJ);
                MultasDeTransito = 7                '(Multas de Trânsito).
                NaoUtilizado = 8                    '(Não Utilizado);
                ExclusivoDoBanco = 9                '(Exclusivo do Banco).
            End Enum

            ''' <summary>
            ''' ASegmento and aSegmentoNome are parallel arrays: index i holds segment code i+1 and
            ''' its label. For example, MultasDeTransito (7) maps to ASegmento(6) = "7" and
            ''' aSegmentoNome(6) = "7-Multas de trânsito". Both are shared public arrays, so a
            ''' change made by one user is seen by every other.
            ''' </summary>
            Public Shared ASegmento As String() =
            {
                "1",
                "2",
                "3",
                "4",
                "5",
                "6",
                "7",
                "8",
                "9"
            }

            Public Shared aSegmentoNome As String() =
            {
                "1-Prefeitura",
                "2-Saneamento",
                "3-Eletricidade/Gás",
                "4-Telecomunicações",
                "5-Governo",
                "6-Órgãos via CNPJ",
                "7-Multas de trânsito",
                "8-Não utilizado",
                "9-Exclusivo do Banco"
            }

            Public Enum ETipoValor
                ''' <summary>
                ''' Values start at 6. Per the inline notes, 6 and 8 mark an amount in reais, and 7
                ''' and 9 mark a reference value; 6 and 7 use modulo 10, while 8 and 9 use modulo
                ''' 11.
                ''' </summary>
                EmReaisModulo10 = 6             '(real e valor efetivo a ser debitado, segundo módulo 10);
                EmQuantModulo10 = 7             '(referência e valor indicado pela Prefeitura segundo módulo 10);
                EmReaisModulo11 = 8             '(real e valor efetivo a ser debitado, segundo módulo 11);
                EmQuantModulo11 = 9             '(referência e valor indicado pela Prefeitura segundo módulo 11).
            End Enum

            Public Property Arrecadacao As String
            Public Property Segmento As String
            Public Property TipoValor As String
            Public Property Dv As String
            Public Property QuantValor As String
            Public Property EmpresaOrgao As String
            Public Property CampoLivre As String
        End Class

        Public Class SegmentoZ

            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property Sequencia As Integer
            Public Property Segmento As String
            Public Property Autenticacao As String 'sistema bancário gera esta informação no instante do pagamento.
            Public Property Protocolo As String 'formado no sistema do Órgão convenente.
            Public Property P104a230 As String
            Public Property Ocorrencias As String
            Public Property StatusRegistro As Integer


            Public Sub New()
            End Sub

            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0

                    ' The header takes 3+4+1+5+1 = 14 characters. Autenticacao (64) and Protocolo
                    ' (25) then end at position 103, so P104a230 starts at 104 and its 127
                    ' characters reach 230, leaving 10 characters for Ocorrencias up to 240.
                    Banco = FExtrairTexto(Registro, 3, "")
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")
                    Sequencia = FExtrairTexto(Registro, 5, "")
                    Segmento = FExtrairTexto(Registro, 1, "")

                    Autenticacao = FExtrairTexto(Registro, 64, "")
                    Protocolo = FExtrairTexto(Registro, 25, "")

                    P104a230 = FExtrairTexto(Registro, 127, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")


                    'Verificação Registro
                    If Registro <> "" Then Exit Sub


                    'Verificações Caracteristicas
                    If Banco <= 0 Then Exit Sub
                    If Lote <= 0 Then Exit Sub
                    If TipoRegistro <> 3 Then Exit Sub
                    ' Unlike segment O, segment Z also rejects a sequence number of zero or less.
                    If Sequencia <= 0 Then Exit Sub
                    If Segmento <> "Z" Then Exit Sub


                    'File Ok
                    StatusRegistro = 1

                Catch ex As Exception
                End Try
            End Sub

        End Class

        ''' <summary>
        ''' Record type 5 closes a lot. The first two constructors build a trailer for output, and
        ''' the third parses one from text.
        ''' </summary>
        Public Class TrailerLote
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property P009a017 As String
            Public Property QtPagamentos As Integer
            Public Property VrPagamentos As Decimal
            Public Property QtMoedas As Decimal
            Public Property Aviso As Integer
            Public Property P066a230 As String
            Public Property Ocorrencias As String
            Public Property StatusRegistro As Integer

            Public Sub New()
                ' Only the record type is preset. Every other property keeps its default until the
                ' caller sets it.
                TipoRegistro = 5
            End Sub

            Public Sub New(wBanco As Integer, wLote As Integer, wQtPagamentos As Integer, wVrPagamentos As Decimal)
                ' StatusRegistro is not assigned here, so a trailer built from values keeps status
                ' 0.
                Banco = wBanco
                Lote = wLote
                TipoRegistro = 5
                QtPagamentos = wQtPagamentos
                VrPagamentos = wVrPagamentos
            End Sub


            ''' <summary>
            ''' A Registro that is Nothing throws on .Length inside the Try and ends with status 0.
            ''' A record that is not exactly 240 characters returns before any read, with all
            ''' properties left at their defaults.
            ''' </summary>
            Public Sub New(Registro As String, Optional wQtPosicoes As Integer = 18)

                Try
                    StatusRegistro = 0


                    '=== Lê os dados para serem gravados
                    If Registro.Length <> 240 Then Exit Sub


                    Banco = FExtrairTexto(Registro, 3, "")
                    Lote = FExtrairTexto(Registro, 4, "")
                    TipoRegistro = FExtrairTexto(Registro, 1, "")

                    P009a017 = FExtrairTexto(Registro, 9, "")
                    QtPagamentos = FExtrairTexto(Registro, 6, "")
                    VrPagamentos = FExtrairTexto(Registro, 16, 2)
                    ' QtMoedas is read with FExtrairDecimal using 5 as the third argument over 13
                    ' characters, while VrPagamentos passes 2 to FExtrairTexto.
                    QtMoedas = FExtrairDecimal(Registro, 13, 5)
                    ' Val reads leading digits and returns 0 when there are none, so a blank Aviso
                    ' field gives 0 instead of a conversion error. CInt then narrows the resulting
                    ' Double.
                    Aviso = CInt(Val(FExtrairTexto(Registro, 6, "")))
                    P066a230 = FExtrairTexto(Registro, 165, "")
                    Ocorrencias = FExtrairTexto(Registro, 10, "")


                    'Verificação Registro
                    If Registro <> "" Then Exit Sub


                    'Verificações Caracteristicas
                    If Banco = 0 Then Exit Sub
                    ' Bank and lot only need to be nonzero here, while segments O and Z need them
                    ' positive. QtPagamentos must be positive, QtMoedas and Aviso must be zero or
                    ' more, and P066a230 must come out empty.
                    If Lote = 0 Then Exit Sub
                    If TipoRegistro <> 5 Then Exit Sub
                    If QtPagamentos <= 0 Then Exit Sub
                    If QtMoedas < 0 Then Exit Sub
                    If Aviso < 0 Then Exit Sub
                    If P066a230 <> "" Then Exit Sub


                    StatusRegistro = 1

                Catch ex As Exception
                End Try
            End Sub
        End Class
        Partial Public Class TrailerArquivo
            ''' <summary>
            ''' Declares bank, lot and record type as plain integer properties, with no parsing or
            ''' checks.
            ''' </summary>
            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer

        End Class
    End Class
End Class
