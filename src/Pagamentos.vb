' Converts CPF and CNPJ numbers between a bare number and a 15-character zero-padded string. In
' the nested Itau class, it also builds fixed-width payment lines and reads them back. Callers
' fill SegmentoA or SegmentoB objects and pass them to the FRemessa functions, which join padded
' fields in a fixed order and strip accents from the whole line. The two trailer functions close a
' batch and a file. The SegmentoA string constructor slices a received line into properties and
' hands the 20-character account slice to AgenciaContaFavorecido; each sets its own
' StatusRegistro.
Imports System.Xml.Serialization
Imports SolnoLor.Crypto
Imports SolnoLor.JalviRenFuncoes
Imports SolnoLor.JalviRenSeg
Imports SolnoLor.JalviRenSqlDB
Imports SolnoLor.JalviRenWeb
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.Security.Policy
Imports System.ServiceModel.Description
Imports DinkToPdf
Imports System.Drawing.Imaging
Imports zxing
Imports zxing.common
Imports zxing.QrCode
Imports zxing.QrCode.Internal
Imports QRCoder
Imports iText.Html2pdf
Partial Public Class Pagamentos

    ''' <summary>
    ''' Turns the 15-character string made by the Long overload back into the bare number. The CNPJ
    ''' path validates the last 14 characters and requires the pad character in front to be zero.
    ''' </summary>
    Public Shared Function FCpfCnpjBradesco(wCpfCnpj As String, wPessoa As Integer) As Long
        ' AndAlso short-circuits, so FCnpjValido(wCpfCnpj.Substring(1)) runs only for a
        ' 15-character input with wPessoa 2. A wPessoa of 2 is checked as
        ' CNPJ and 1 as CPF; anything else returns -1.
        If wCpfCnpj.Length = 15 AndAlso wPessoa = 2 AndAlso FCnpjValido(wCpfCnpj.Substring(1), False) AndAlso wCpfCnpj.StartsWith("0") Then
            ' The String is converted to Long on return, so the leading zero disappears:
            ' "012345678000195" comes back as 12345678000195.
            Return wCpfCnpj
        ElseIf wCpfCnpj.Length = 15 And wPessoa = 1 And FCpfValido(wCpfCnpj, False) Then
            ' Removing four characters at index 9 drops the zero block the Long overload inserts:
            ' "123456789000009" becomes 12345678909.
            Return wCpfCnpj.Remove(9, 4)
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Inverse of the overload above, using the same wPessoa values.
    ''' </summary>
    Public Shared Function FCpfCnpjBradesco(wCpfCnpj As Long, wPessoa As Integer) As String
        If wPessoa = 1 Then
            ' A CPF is padded to 11 digits, then four zeros go in before its last two. For
            ' example, 12345678909 gives "123456789000009", and 123 gives "00000000123" and then
            ' "000000001000023".
            Return wCpfCnpj.ToString.PadLeft(11, "0"c).Insert(9, "0000")
        Else
            ' Every wPessoa other than 1 lands here. A 14-digit number gains one leading zero,
            ' which the String overload's StartsWith("0") test expects. PadLeft never truncates,
            ' so longer numbers come back longer than 15 characters.
            Return wCpfCnpj.ToString.PadLeft(15, "0"c)
        End If
    End Function

    Partial Public Class Itau
        ''' <summary>
        ''' The width arguments add up to 240 characters, the length the parsing constructor of
        ''' SegmentoA demands. The record type is always written as 3, whatever TipoRegistro holds.
        ''' The reserved slots, including the eight positions the parser reads as IspbTed, get zeros
        ''' or spaces, which are the values the parser's checks require.
        ''' </summary>
        Public Shared Function FRemessaSegmentoA(A As SegmentoA) As String
            Return FSemAcentos(
            FPadLeft(A.TipoPagamento, 2, 0) &
            FPadLeft(A.FormaPagamento, 2, 0) &
            FPadLeft(A.CodigoBanco, 3, 0) &
            FPadLeft(A.CodigoLote, 4, 0) &
            FPadLeft(3, 1, 0) &
            FPadLeft(A.NumeroRegistro, 5, 0) &
            FPadRight(A.Segmento, 1, " ") &
            FPadLeft(A.TipoMovimento, 3, 0) &
            FPadLeft(A.Camara, 3, 0) &
            FPadLeft(A.BancoFavorecido, 3, 0) &
            FPadRight(A.AgenciaContaFavorecido, 20, " ") &
            FPadRight(FSemAcentos(A.NomeFavorecido, 0, False).ToUpper, 30, " ") &
            FPadRight(A.SeuNumero, 20, " ") &
            FPadLeft(A.DataPagamento, 8, " ") &
            FPadLeft(A.Moeda, 3, " ") &
            FPadLeft(0, 8, 0) &
            FPadLeft(A.TipoTransferenciaPix, 2, " ") &
            FPadLeft(0, 5, 0) &
            FPadLeft(A.ValorPagamento, 13, 2) &
            FPadRight(A.NossoNumero, 15, " ") &
            Space(5) &
            FPadLeft(A.DataEfetiva, 8, "0") &
            FPadLeft(A.ValorEfetivo, 13, 2) &
            FPadRight(A.NumeroNfCnpj, 14, " ") &
            Space(6) &
            FPadLeft(A.DocumentoRetorno, 6, 0) &
            FPadLeft(A.CpfCnpjFavorecido, 14, 0) &
            FPadRight(A.TipoIdentificacaoLiquidacao, 1, " ") &
            Space(11) &
            FPadRight(A.AvisoFavorecido, 1, " ") &
            FPadRight(A.Ocorrencias, 10, " "),
            0, False)
        End Function
        ''' <summary>
        ''' Begins with the same header fields as segment A, with record type again fixed at 3. Then
        ''' come the PIX type, person type and 14-digit CPF/CNPJ, 30 blanks, the free text padded to
        ''' 65, the PIX key padded to 100, and the occurrences.
        ''' </summary>
        Public Shared Function FRemessaSegmentoB(B As SegmentoB) As String
            Return FSemAcentos(
            FPadLeft(B.TipoPagamento, 2, 0) &
            FPadLeft(B.FormaPagamento, 2, 0) &
            FPadLeft(B.Banco, 3, 0) &
            FPadLeft(B.Lote, 4, 0) &
            FPadLeft(3, 1, 0) &
            FPadLeft(B.Sequencia, 5, 0) &
            FPadRight(B.Segmento, 1, " ") &
            FPadRight(B.TipoPix, 2, " ") &
            Space(1) &
            FPadLeft(B.Pessoa, 1, 0) &
            FPadLeft(B.CpfCnpj, 14, 0) &
            Space(30) &
            FPadRight(B.I_InformacaoEntreUsuarios, 65, " ") &
            FPadRight(B.I_ChavePix, 100, " ") &
            Space(3) &
            FPadRight(B.I_Ocorrencias, 10, " "),
            0, False)
        End Function
        ''' <summary>
        ''' Batch trailer with record type 5; the widths add up to 240. The quantity and total are
        ''' written as given, so the caller must accumulate them over the batch's records.
        ''' </summary>
        Public Shared Function FTrailerLote(wCodigoBanco As Integer, wCodigoLote As Integer, wQuantidade As Integer, wValor As Decimal) As String
            Return FValorZ(wCodigoBanco, 3, 0) &
            FValorZ(wCodigoLote, 4, 0) &
            FValorZ(5, 1, 0) &
            Space(9) &
            FValorZ(wQuantidade, 6, 0) &
            FValorZ(wValor, 18, 2) &
            FValorZ(0, 18, 0) &
            Space(171) &
            Space(10)
        End Function
        ''' <summary>
        ''' "99999" fills the 4-digit lot field and the 1-digit record type at once, matching the
        ''' 3+4+1 start of the batch trailer. The line totals 240 characters.
        ''' </summary>
        Public Shared Function FTrailerArquivo(wCodigoBanco As Integer, wLotes As Integer, wRegistros As Integer) As String
            Return FValorZ(wCodigoBanco, 3, 0) &
            "99999" &
            Space(9) &
            FValorZ(wLotes, 6, 0) &
            FValorZ(wRegistros, 6, 0) &
            Space(211)
        End Function
        ''' <summary>
        ''' TipoRegistro, IspbTed, the P properties and the two status-related properties are only
        ''' used on the reading side. TipoPagamento and FormaPagamento are written but never set by
        ''' parsing.
        ''' </summary>
        Public Class SegmentoA
            Public Property TipoPagamento As Integer
            Public Property FormaPagamento As Integer
            Public Property CodigoBanco As Integer
            Public Property CodigoLote As Integer
            Public Property TipoRegistro As Integer
            Public Property NumeroRegistro As Integer
            Public Property Segmento As String
            Public Property TipoMovimento As Integer
            Public Property Camara As Integer
            Public Property BancoFavorecido As Integer
            Public Property AgenciaContaFavorecido As String
            Public Property NomeFavorecido As String
            Public Property SeuNumero As String
            Public Property DataPagamento As String
            Public Property Moeda As String
            Public Property IspbTed As Integer
            Public Property TipoTransferenciaPix As String
            Public Property P115a119 As Long
            Public Property ValorPagamento As Decimal
            Public Property NossoNumero As String
            Public Property P150a154 As String
            Public Property DataEfetiva As String
            Public Property ValorEfetivo As Decimal
            Public Property NumeroNfCnpj As Long
            Public Property P192a197 As String
            Public Property DocumentoRetorno As Integer
            Public Property CpfCnpjFavorecido As Long
            Public Property TipoIdentificacaoLiquidacao As String
            Public Property P219a229 As String
            Public Property AvisoFavorecido As String
            Public Property Ocorrencias As String
            ''' <summary>
            ''' Set only by the parsing constructor, and only for a 240-character line; otherwise it
            ''' stays Nothing.
            ''' </summary>
            Public Property CAgenciaContaFavorecido As AgenciaContaFavorecido
            ''' <summary>
            ''' Ends as 1 only when the parsed line passes every check; otherwise it keeps its
            ''' default of 0.
            ''' </summary>
            Public Property StatusRegistro As Integer
            Public Sub New()

            End Sub
            ''' <summary>
            ''' Fields are read by width alone, in this order, so inserting or reordering a call
            ''' shifts every field after it. Any exception is swallowed, such as a null Registro or
            ''' a failed conversion into a numeric property. In that case StatusRegistro stays 0 and
            ''' the fields read so far are kept.
            ''' </summary>
            Public Sub New(Registro As String)
                Try
                    StatusRegistro = 0
                    If Registro.Length = 240 Then
                        CodigoBanco = FExtrairTexto(Registro, 3, "")
                        CodigoLote = FExtrairTexto(Registro, 4, "")
                        TipoRegistro = FExtrairTexto(Registro, 1, "")
                        NumeroRegistro = FExtrairTexto(Registro, 5, "")
                        Segmento = FExtrairTexto(Registro, 1, "")
                        TipoMovimento = FExtrairTexto(Registro, 3, "")
                        Camara = FExtrairTexto(Registro, 3, "")
                        BancoFavorecido = FExtrairTexto(Registro, 3, "")
                        AgenciaContaFavorecido = FExtrairTexto(Registro, 20, "")
                        ' Built from the raw 20-character slice. Its own StatusRegistro is not
                        ' consulted by the checks below, so a line can pass with an invalid
                        ' account field.
                        CAgenciaContaFavorecido = New AgenciaContaFavorecido(AgenciaContaFavorecido)
                        NomeFavorecido = FExtrairTexto(Registro, 30, "")
                        SeuNumero = FExtrairTexto(Registro, 20, "")
                        DataPagamento = FExtrairTexto(Registro, 8, "dma")
                        Moeda = FExtrairTexto(Registro, 3, "")
                        IspbTed = FExtrairTexto(Registro, 8, "")
                        TipoTransferenciaPix = FExtrairTexto(Registro, 2, "")
                        P115a119 = FExtrairTexto(Registro, 5, "")
                        ValorPagamento = FExtrairTexto(Registro, 13, 2)
                        NossoNumero = FExtrairTexto(Registro, 15, "")
                        P150a154 = FExtrairTexto(Registro, 5, "")
                        DataEfetiva = FExtrairTexto(Registro, 8, "dma")
                        ValorEfetivo = FExtrairTexto(Registro, 13, 2)
                        NumeroNfCnpj = FExtrairTexto(Registro, 14, "")
                        P192a197 = FExtrairTexto(Registro, 6, "")
                        DocumentoRetorno = FExtrairTexto(Registro, 6, "")
                        CpfCnpjFavorecido = FExtrairTexto(Registro, 14, "")
                        TipoIdentificacaoLiquidacao = FExtrairTexto(Registro, 1, "")
                        P219a229 = FExtrairTexto(Registro, 11, "")
                        AvisoFavorecido = FExtrairTexto(Registro, 1, "")
                        Ocorrencias = FExtrairTexto(Registro, 10, "")
                        ' The first failing test in this chain falls into an empty Else and leaves
                        ' the status at 0.
                        If Registro = "" Then
                            If CodigoBanco = 341 Then
                                If CodigoLote <> 0 Then
                                    If TipoRegistro = 3 Then
                                        If NumeroRegistro <> 0 Then
                                            If Segmento <> "" Then
                                                If NomeFavorecido <> "" Then
                                                    If SeuNumero <> "" Then
                                                        ' TryParse uses the current culture, so whether a
                                                        ' date string is accepted depends on the machine's
                                                        ' regional settings.
                                                        If DateTime.TryParse(DataPagamento, Nothing) Then
                                                            ' Either currency code is accepted, but the
                                                            ' comparison is exact, so lowercase or padded values
                                                            ' fail.
                                                            If {"BRL", "009"}.Contains(Moeda) Then
                                                                If P115a119 = 0 Then
                                                                    If ValorPagamento <> 0 Then
                                                                        If P150a154 = "" Then
                                                                            If P192a197 = "" Then
                                                                                If P219a229 = "" Then
                                                                                    If AvisoFavorecido = "0" Then
                                                                                        StatusRegistro = 1
                                                                                    Else
                                                                                    End If
                                                                                Else
                                                                                End If
                                                                            Else
                                                                            End If
                                                                        Else
                                                                        End If
                                                                    Else
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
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
        ''' <summary>
        ''' Splits the 20-character agency/account slice of a segment A line into agency, agency
        ''' check digit, account and account check digit.
        ''' </summary>
        Public Class AgenciaContaFavorecido
            Public Property AgenciaFavorecido As Integer
            Public Property AgenciaDvFavorecido As String
            Public Property ContaFavorecido As Long
            Public Property ContaDvFavorecido As String
            Public Property StatusRegistro As Integer

            Public Sub New(wAgenciaContaFavorecido As String)
                Try
                    StatusRegistro = 0
                    ' The widths 5+1+12+2 cover exactly 20 characters. Any other length, a null
                    ' input or a failed conversion leaves StatusRegistro at 0.
                    If wAgenciaContaFavorecido.Length = 20 Then
                        AgenciaFavorecido = FExtrairTexto(wAgenciaContaFavorecido, 5, "")
                        AgenciaDvFavorecido = FExtrairTexto(wAgenciaContaFavorecido, 1, "")
                        ContaFavorecido = FExtrairTexto(wAgenciaContaFavorecido, 12, "")
                        ContaDvFavorecido = FExtrairTexto(wAgenciaContaFavorecido, 2, "")
                        ' Valid only with a nonzero agency, a nonzero account and an account check
                        ' digit that is not two blanks.
                        If AgenciaFavorecido <> 0 Then
                            If ContaFavorecido <> 0 Then
                                If ContaDvFavorecido <> Space(2) Then
                                    StatusRegistro = 1
                                Else
                                End If
                            Else
                            End If
                        Else
                        End If
                    End If
                Catch ex As Exception

                End Try
            End Sub
        End Class
    End Class

End Class
