' Defines two record classes that each load one row over the shared JalviRenSql connection through
' a parameterized query. Each sets StatusLeitura to 1 when the row is found. HPD reads TB_HPD
' either by HpdHospedagem or, when given 0, takes the first entry with HpdSituacao 1. HPA reads
' TB_HPA by HpaArquivo.
Imports DinkToPdf

Public Class HPD
    Public Property Hospedagem As Byte
    Public Property Url As String
    Public Property Usuario As String
    Public Property Senha As String
    Public Property ImgSrc As String
    Public Property Tipo As Byte
    Public Property Situacao As Byte
    Public Property StatusLeitura As Byte

    Public Sub New()
    End Sub
    Public Sub New(wHospedagem As Byte)
        ' A zero argument means no specific entry: the filter becomes HpdSituacao=1, and order by
        ' with top 1 picks the lowest-numbered match. Any other value selects that HpdHospedagem
        ' exactly. The @Hospedagem parameter is added in both cases, even though the zero branch's
        ' text does not use it.
        Dim wWchHsp = If(wHospedagem = 0, "HpdSituacao=1", "HpdHospedagem=@Hospedagem")
        Dim SqlTexto As String = $"select top 1 * from TB_HPD where {wWchHsp} order by HpdHospedagem"
        ' Hospedagem keeps the argument, so after a zero lookup it stays 0 even though the loaded
        ' row has its own HpdHospedagem.
        Hospedagem = wHospedagem
        Using SqlComando As New SqlClient.SqlCommand(SqlTexto, JalviRenSql.Connection)
            SqlComando.Parameters.AddWithValue("@Hospedagem", wHospedagem)
            Using SqlLeitor As SqlClient.SqlDataReader = SqlComando.ExecuteReader
                If SqlLeitor.Read Then
                    Url = FTexto(SqlLeitor("HpdUrl"), 0)
                    Usuario = FTexto(SqlLeitor("HpdUsuario"), 0)
                    Senha = FTexto(SqlLeitor("HpdSenha"), 0)
                    ImgSrc = FTexto(SqlLeitor("HpdImgSrc"), 0)
                    Tipo = FInteiro(SqlLeitor("HpdTipo"))
                    Situacao = FInteiro(SqlLeitor("HpdSituacao"))
                    StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub
End Class
Public Class HPA
    ''' <summary>
    ''' Selecione is 0, followed by Valida 1, Substituida 2 and Desconsiderada 3 by implicit
    ''' increment.
    ''' </summary>
    Public Enum EImdSituacao As Byte
        Selecione = 0
        Valida
        Substituida
        Desconsiderada
    End Enum
    Public Property Arquivo As Long
    Public Property TipoVinculo As Byte
    Public Property Vinculo As Long
    Public Property TipoArquivo As Byte
    Public Property Hospedagem As Byte
    Public Property Url As String
    Public Property Validade As Date
    Public Property Email As Long
    Public Property ArquivoAnterior As Long
    Public Property Situacao As Byte
    Public Property AlteradoPor As String
    Public Property AlteradoEm As DateTime
    Public Property StatusLeitura As Byte
    Public Sub New()
    End Sub
    Public Sub New(wArquivo As Long)
        Dim SqlTexto As String = "select * from TB_HPA where HpaArquivo=@Arquivo"
        ' Arquivo is set before the query, so it holds the requested key even when no row matches
        ' and StatusLeitura stays 0.
        Arquivo = wArquivo
        Using SqlComando As New SqlClient.SqlCommand(SqlTexto, JalviRenSql.Connection)
            SqlComando.Parameters.AddWithValue("@Arquivo", wArquivo)
            Using SqlLeitor As SqlClient.SqlDataReader = SqlComando.ExecuteReader
                If SqlLeitor.Read Then
                    TipoVinculo = FInteiro(SqlLeitor("HpaTipoVinculO"))
                    Vinculo = FInteiro(SqlLeitor("HpaVinculo"))
                    TipoArquivo = FInteiro(SqlLeitor("HpaTipoArquivo"))
                    Hospedagem = FInteiro(SqlLeitor("HpaHospedagem"))
                    Url = FTexto(SqlLeitor("HpaUrl"), 0)
                    Validade = FData(SqlLeitor("HpaValidade"), False)
                    Email = FInteiro(SqlLeitor("HpaIdEmail"))
                    ArquivoAnterior = FInteiro(SqlLeitor("HpaIdAnterior"))
                    Situacao = FInteiro(SqlLeitor("HpaSituacao"))
                    AlteradoPor = FTexto(SqlLeitor("HpaAlteradoPor"), 0)
                    AlteradoEm = FDataHora(SqlLeitor("HpaAlteradoEm"), True)
                    StatusLeitura = 1

                End If
            End Using
        End Using

    End Sub
End Class
