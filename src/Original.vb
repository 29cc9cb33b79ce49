' Maps payment-form codes to names, both as an enum and as an array of labels indexed by code.
Imports System.Data.SqlClient
Public Class Original
    Enum EFormasPagamento
        Boleto = 0
        OS = 1
        Dinheiro = 2
        CarTao = 3
        Outras = 5
        Wappa = 7
        BoletoEletronico = 9
        MeiaBandeirada = 15
    End Enum
    ''' <summary>
    ''' Index i holds "i-Name", and codes without a form fill the gaps so each label sits at its own
    ''' code.
    ''' </summary>
    Public aFormasPagamento() As String = {"0-Boleto", "1-OS", "2-Dinheiro", "3-Cartao", "4-Não definida", "5-Outras", "6-Não definida", "7-Não definida", "8-Não definida", "9-BoletoEletronico", "10-Não prevista", "11-Não prevista", "12-Não prevista", "13-Não prevista", "14-Não prevista", "15-Meia Bandeirada"}
End Class
