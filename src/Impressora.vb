''' <summary>
''' Holds one printer's settings, which can be built from a comma-separated line holding name, type,
''' columns, port, computer, share, user and password in that order.
''' </summary>
Public Class Impressora
    Public Property Nome As String
    Public Property Tipo As Integer
    Public Property Colunas As Integer
    Public Property Porta As String
    Public Property Computador As String
    Public Property Compartilhamento As String
    Public Property Usuario As String
    Public Property Senha As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal wImpressoraDados As String)

        Dim wDados() As String
        ' The seven extra commas guarantee at least eight parts, so missing trailing fields become
        ' empty strings; for example "P1,2" fills only Nome and Tipo.
        Dim wVetDados As String = wImpressoraDados + ",,,,,,,"

        wDados = wVetDados.Split(","c)
        Nome = wDados(0)
        Tipo = If(wDados(1) = "", 0, CInt(wDados(1)))
        Colunas = If(wDados(2) = "", 0, CInt(wDados(2)))
        Porta = wDados(3)
        Computador = wDados(4)
        Compartilhamento = wDados(5)
        Usuario = wDados(6)
        Senha = wDados(7)

    End Sub

End Class
