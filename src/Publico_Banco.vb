Partial Public Class Publico

    Public Shared dFeriadosFixos As Dictionary(Of String, String)               ' State, Cidade, Valor, somente feriados fixos
    ''' <summary>
    ''' These three lists are parallel: MontaBoleto finds the bank's position in lBancoNumero and
    ''' reads its check digit and name at that same position.
    ''' </summary>
    Public Shared lBancoNumero As New List(Of String)                               ' Segue padrão FEBRABAN
    Public Shared lBancoNumeroDv As New List(Of String)                             ' Digito número do Banco
    Public Shared lBancoNome As New List(Of String)                                 ' Nome do banco

    Public Shared lMoedaCodigo As List(Of String)
    Public Shared lMoedaNome As List(Of String)
    Public Shared lMoedaSimbolo As List(Of String)

End Class
